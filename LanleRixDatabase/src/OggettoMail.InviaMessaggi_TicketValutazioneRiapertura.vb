' Queues the notification e-mails for the ticket events
' MailTipoEvento.TICKET_VALUTAZIONE_CHIUSURA, TICKET_RIAPERTURA and TICKET_ANNULLAMENTO. Each
' public function passes the ticket key through the ST_*_internal fields, calls
' CaricaDatiCorrentiTicketSupporto, records the caller's previous values, then runs five sections
' in a fixed order, from INVIO_PERSONALIZZATO through INVIO_A_PERSONE_IN_CONDIVISIONE. In each
' section, CalcolaTemplateTicketCorrente yields the template, flags and addresses, EspandiTemplate
' builds subject and body, extra recipients go in front of the TO list, and
' Esegui_SPMailAggiungiMessaggioACodaInUscita queues the message. The reopening and cancellation
' paths call NascondiNotePrivate before each section. A function returns False only when a queue
' call it made returned False.
Imports System.Data.SqlTypes

Partial Friend Class OggettoMail

#Region " Interfaccia Public "

    ''' <summary>
    ''' Queues the MailTipoEvento.TICKET_VALUTAZIONE_CHIUSURA messages for the ticket given by
    ''' SIDTipoChiamata, AnnoRiferimento and NumeroChiamata. It takes no workinfo text and does not
    ''' call NascondiNotePrivate. The result is the And of five section flags, and a skipped section
    ''' leaves its flag True. Example: if template lookup succeeds only for the user section and its
    ''' queue call returns False, SwInviaMessaggio_TO is False and the function returns False, while
    ''' the other four flags stay True.
    ''' </summary>
    Public Function InviaMessaggi_TicketValutazione(ByVal SIDTipoChiamata As SqlGuid, _
                                                    ByVal AnnoRiferimento As SqlInt16, _
                                                    ByVal NumeroChiamata As SqlInt32, _
                                                    ByVal ValorePrecedente_StatusChiamata As StatusChiamata _
                                                    ) As Boolean

        ' The event type stays fixed for the whole call, while MailTipoInvio_Corrente is
        ' reassigned before each of the five sections. Both are passed to
        ' CalcolaTemplateTicketCorrente every time.
        Dim MailTipoEvento_Corrente As MailTipoEvento
        Dim MailTipoInvio_Corrente As MailTipoInvio

        '-----------------------------------------------------------------------------------------------------
        Dim SwTemplateErrato As Boolean
        ' Computed once by InviaMailSubito and handed unchanged to all five queue calls, so every
        ' message queued by one call carries the same value of this flag.
        Dim SWInviaEMailSubito As Boolean

        ' Holds the outcome of the INVIO_PERSONALIZZATO section only. The other four sections
        ' report through the SwInviaMessaggio_ flags declared below.
        Dim SWMessaggioAggiunto As Boolean

        ' Starts as the TO list that CalcolaTemplateTicketCorrente supplies. The user, group,
        ' operator and sharing sections then prepend further addresses with a "; " separator
        ' before queueing it.
        Dim TO_CalcolaTemplateTicketCorrente As String
        ' This list and the next are passed to the queue call as the template lookup left them. No
        ' section edits them, and only the sharing section tests them for blank before queueing.
        Dim CC_CalcolatoSenzaCondivisione As String
        Dim CmCC_CalcolatoSenzaCondivisione As String
        ' Forwarded to both EspandiTemplate calls and to the queue call, so the expanded text and
        ' the queued message see the same value.
        Dim SwAllegaDatiChiamata As Boolean
        Dim TestoEmail As String
        Dim SoggettoEmail As String
        ' This method uses Funzionalita and Offerta only to carry the two values from
        ' CalcolaTemplateTicketCorrente into both EspandiTemplate calls.
        Dim Funzionalita As String
        Dim Offerta As String
        Dim BodyEmail As String
        Dim SubjectEmail As String
        ' When the template lookup leaves this True, or leaves SwTemplateErrato True, the section
        ' neither expands nor queues anything, and it reports success.
        Dim SWMessaggioAggiuntoDaAltreSezioni As Boolean
        ' Section outcomes map as follows: _TO holds the INVIO_A_UTENTE result, _CC the
        ' INVIO_A_GRUPPO_SUPPORTO result, _CmCc the INVIO_A_OPERATORE result and _Condivisione the
        ' INVIO_A_PERSONE_IN_CONDIVISIONE result.
        Dim SwInviaMessaggio_TO As Boolean
        Dim SwInviaMessaggio_CC As Boolean
        Dim SwInviaMessaggio_CmCc As Boolean
        Dim SwInviaMessaggio_Condivisione As Boolean
        ' Receives the string returned by AggiungiCondivisioniChiamataACampoInvio and is filled
        ' only inside the sharing section.
        Dim CC_Condivisione As String

        '-----------------------------------------------------------------------------------------------------

        MailTipoEvento_Corrente = MailTipoEvento.TICKET_VALUTAZIONE_CHIUSURA

        ' Stays False unless the final check finds all five section flags True.
        InviaMessaggi_TicketValutazione = False

        ' These locals are cleared only here, once per call. Every section passes the same
        ' variables to CalcolaTemplateTicketCorrente, so each section starts from whatever the
        ' previous one left in them, including a TO list that already has addresses prepended,
        ' unless the template call replaces them.
        SWMessaggioAggiuntoDaAltreSezioni = False
        SwTemplateErrato = False
        SwAllegaDatiChiamata = False
        TO_CalcolaTemplateTicketCorrente = ""
        CC_CalcolatoSenzaCondivisione = ""
        CmCC_CalcolatoSenzaCondivisione = ""
        SoggettoEmail = ""
        TestoEmail = ""
        Funzionalita = ""
        Offerta = ""
        SubjectEmail = ""
        BodyEmail = ""

        ' All section flags start True, and every skip branch below also sets its flag to True. A
        ' flag therefore turns False only through a queue call that returned False.
        SWMessaggioAggiunto = True
        SwInviaMessaggio_TO = True
        SwInviaMessaggio_CC = True

        SwInviaMessaggio_CmCc = True
        SwInviaMessaggio_Condivisione = True
        ' Evaluated before the ticket is loaded and never recomputed for later sections.
        SWInviaEMailSubito = InviaMailSubito()

        CC_Condivisione = ""

        ' CaricaDatiCorrentiTicketSupporto takes no arguments, so the ticket key is handed to it
        ' through these three fields, and they are assigned before it runs.
        ST_SIDTipoChiamata_internal = SIDTipoChiamata
        ST_AnnoRiferimento_internal = AnnoRiferimento
        ST_NumeroChiamata_internal = NumeroChiamata

        ' Every ST_ and STC_ field read further down (ST_TipoOggetto, ST_EmailContattoAlternativo,
        ' STC_SIDPostazioneContatto, the support group fields and ST_LoginOperatoreAssegnato) is
        ' read after this call, with the key stored just above.
        CaricaDatiCorrentiTicketSupporto()

        ' Assigned after the load, so the field holds the caller's previous status when the
        ' template calls below run.
        ST_VP_StatusChiamata_internal = ValorePrecedente_StatusChiamata

        '- Nella valutazione non è la comm che è fatta al contatto, quindi è un'email standard

        MailTipoInvio_Corrente = MailTipoInvio.INVIO_PERSONALIZZATO

        ' INVIO_PERSONALIZZATO section. A False return skips the section. A True return still
        ' needs both flags tested below to be False before anything is built or queued.
        If CalcolaTemplateTicketCorrente(MailTipoEvento_Corrente, _
                                         ST_TipoOggetto, _
                                         MailTipoInvio_Corrente, _
                                         SWMessaggioAggiuntoDaAltreSezioni, _
                                         SwTemplateErrato, _
                                         SwAllegaDatiChiamata, _
                                         TO_CalcolaTemplateTicketCorrente, _
                                         CC_CalcolatoSenzaCondivisione, _
                                         CmCC_CalcolatoSenzaCondivisione, _
                                         SoggettoEmail, _
                                         TestoEmail, _
                                         Funzionalita, _
                                         Offerta) Then

            ' A message is built only when the lookup neither reports it as handled by another
            ' section nor marks the template as wrong. Both operands are plain Booleans, so And
            ' evaluating both sides has no side effect.
            If SWMessaggioAggiuntoDaAltreSezioni = False And SwTemplateErrato = False Then

                ' Subject and body are expanded from the template texts with the same
                ' Funzionalita, Offerta and SwAllegaDatiChiamata values. This section queues the
                ' TO list exactly as the template gave it and adds no address.
                SubjectEmail = EspandiTemplate(SoggettoEmail, _
                                               Funzionalita, _
                                               Offerta, _
                                               SwAllegaDatiChiamata)

                ' The queue call below takes GUID_NULLO as its first argument, like every queue
                ' call in this file, and its Boolean result becomes SWMessaggioAggiunto.
                BodyEmail = EspandiTemplate(TestoEmail, _
                                            Funzionalita, _
                                            Offerta, _
                                            SwAllegaDatiChiamata)

                ' - Inserisce il messaggio in coda

                SWMessaggioAggiunto = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, _
                                                                                  TO_CalcolaTemplateTicketCorrente, _
                                                                                  CC_CalcolatoSenzaCondivisione, _
                                                                                  CmCC_CalcolatoSenzaCondivisione, _
                                                                                  SubjectEmail, _
                                                                                  BodyEmail, _
                                                                                  SwAllegaDatiChiamata, _
                                                                                  SWInviaEMailSubito)
            Else

                ' The template was handled elsewhere or marked as wrong, so nothing is queued and
                ' the section counts as success.
                SWMessaggioAggiunto = True

            End If

        Else

            ' The template lookup returned False, so the section is skipped and counts as success.
            SWMessaggioAggiunto = True

        End If

        '- Nella valutazione è la comm che è fatta all'utente, quindi la mail per l'utente è commerciale

        MailTipoInvio_Corrente = MailTipoInvio.INVIO_A_UTENTE

        ' INVIO_A_USTENTE section. It reuses the variables the personalised section left behind
        ' and passes them to the same lookup with the user send type.
        If CalcolaTemplateTicketCorrente(MailTipoEvento_Corrente, _
                                         ST_TipoOggetto, _
                                         MailTipoInvio_Corrente, _
                                         SWMessaggioAggiuntoDaAltreSezioni, _
                                         SwTemplateErrato, _
                                         SwAllegaDatiChiamata, _
                                         TO_CalcolaTemplateTicketCorrente, _
                                         CC_CalcolatoSenzaCondivisione, _
                                         CmCC_CalcolatoSenzaCondivisione, _
                                         SoggettoEmail, _
                                         TestoEmail, _
                                         Funzionalita, _
                                         Offerta) Then

            ' Same guard as the personalised section: both flags returned by this lookup must be
            ' False.
            If SWMessaggioAggiuntoDaAltreSezioni = False And SwTemplateErrato = False Then

                ' The subject and body for the user are built before the TO list is extended, so
                ' the extra addresses never reach EspandiTemplate.
                SubjectEmail = EspandiTemplate(SoggettoEmail, _
                                               Funzionalita, _
                                               Offerta, _
                                               SwAllegaDatiChiamata)

                ' After this expansion, the contact's alternative address and then the contact's
                ' location address are put in front of the TO list.
                BodyEmail = EspandiTemplate(TestoEmail, _
                                            Funzionalita, _
                                            Offerta, _
                                            SwAllegaDatiChiamata)

                '- Aggiunge l'email alternativa a quelle TO di default

                If ST_EmailContattoAlternativo.Trim() <> "" Then

                    ' The trimmed alternative address goes first. Example: TO "A" and
                    ' ST_EmailContattoAlternativo " B " give "B; A". With an empty TO the result
                    ' is "B; ", with a trailing separator.
                    TO_CalcolaTemplateTicketCorrente = ST_EmailContattoAlternativo.Trim() & "; " & TO_CalcolaTemplateTicketCorrente

                End If

                '- Aggiunge la sede del contatto
                If STC_SIDPostazioneContatto <> GUID_NULLO Then

                    ' Runs after the alternative address, so the location address ends up first.
                    ' Continuing the example, location "C" gives "C; B; A". The result of
                    ' EspandiIndirizzoTOPostazioneContatto is prepended without trimming or a
                    ' blank check.
                    TO_CalcolaTemplateTicketCorrente = EspandiIndirizzoTOPostazioneContatto(GB_SIDOrganizzazione, STC_SIDPostazioneContatto) & "; " & TO_CalcolaTemplateTicketCorrente

                End If


                ' - Inserisce il messaggio in coda

                SwInviaMessaggio_TO = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, _
                                                                                  TO_CalcolaTemplateTicketCorrente, _
                                                                                  CC_CalcolatoSenzaCondivisione, _
                                                                                  CmCC_CalcolatoSenzaCondivisione, _
                                                                                  SubjectEmail, _
                                                                                  BodyEmail, _
                                                                                  SwAllegaDatiChiamata, _
                                                                                  SWInviaEMailSubito)
            Else

                ' The user template was handled elsewhere or marked as wrong, so
                ' SwInviaMessaggio_TO stays a success.
                SwInviaMessaggio_TO = True

            End If

        Else

            ' No user template was found, so nothing is queued and the flag reports success.
            SwInviaMessaggio_TO = True

        End If

        '-----------------------------------------------------------------------------------------------

        '- Seleziona le mail per il gruppo supporto 

        MailTipoInvio_Corrente = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO

        ' INVIO_A_GRUPPO_SUPPORTO section. Its outcome goes into SwInviaMessaggio_CC.
        If CalcolaTemplateTicketCorrente(MailTipoEvento_Corrente, _
                                         ST_TipoOggetto, _
                                         MailTipoInvio_Corrente, _
                                         SWMessaggioAggiuntoDaAltreSezioni, _
                                         SwTemplateErrato, _
                                         SwAllegaDatiChiamata, _
                                         TO_CalcolaTemplateTicketCorrente, _
                                         CC_CalcolatoSenzaCondivisione, _
                                         CmCC_CalcolatoSenzaCondivisione, _
                                         SoggettoEmail, _
                                         TestoEmail, _
                                         Funzionalita, _
                                         Offerta) Then

            ' Same guard: build and queue only when the lookup neither defers to another section
            ' nor flags the template as wrong.
            If SWMessaggioAggiuntoDaAltreSezioni = False And SwTemplateErrato = False Then

                ' Expansion happens before the group addresses are added, as in the user section.
                SubjectEmail = EspandiTemplate(SoggettoEmail, _
                                               Funzionalita, _
                                               Offerta, _
                                               SwAllegaDatiChiamata)

                ' After the body is built, the group addresses are prepended to TO
                ' unconditionally. EspandiIndirizzoTOGruppoSupporto gets the organisation, both
                ' group type keys and the group key. Example: group result "G" and TO "A" give "G;
                ' A"; an empty group result gives "; A".
                BodyEmail = EspandiTemplate(TestoEmail, _
                                            Funzionalita, _
                                            Offerta, _
                                            SwAllegaDatiChiamata)

                ' - Indirizzi E-Mail del gruppo supporto
                TO_CalcolaTemplateTicketCorrente = EspandiIndirizzoTOGruppoSupporto(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto) & "; " & TO_CalcolaTemplateTicketCorrente

                ' - Inserisce il messaggio in coda

                SwInviaMessaggio_CC = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, _
                                                                                  TO_CalcolaTemplateTicketCorrente, _
                                                                                  CC_CalcolatoSenzaCondivisione, _
                                                                                  CmCC_CalcolatoSenzaCondivisione, _
                                                                                  SubjectEmail, _
                                                                                  BodyEmail, _
                                                                                  SwAllegaDatiChiamata, _
                                                                                  SWInviaEMailSubito)
            Else

                ' The group template was handled elsewhere or is wrong, so nothing is queued and
                ' the group section reports success.
                SwInviaMessaggio_CC = True

            End If

        Else

            ' The group lookup failed, so the group section is skipped and still counts as
            ' success.
            SwInviaMessaggio_CC = True

        End If

        '-----------------------------------------------------------------------------------------------

        '- Seleziona le mail per l'operatore 

        MailTipoInvio_Corrente = MailTipoInvio.INVIO_A_OPERATORE

        ' INVIO_A_OPERATORE section. Its outcome goes into SwInviaMessaggio_CmCc.
        If CalcolaTemplateTicketCorrente(MailTipoEvento_Corrente, _
                                         ST_TipoOggetto, _
                                         MailTipoInvio_Corrente, _
                                         SWMessaggioAggiuntoDaAltreSezioni, _
                                         SwTemplateErrato, _
                                         SwAllegaDatiChiamata, _
                                         TO_CalcolaTemplateTicketCorrente, _
                                         CC_CalcolatoSenzaCondivisione, _
                                         CmCC_CalcolatoSenzaCondivisione, _
                                         SoggettoEmail, _
                                         TestoEmail, _
                                         Funzionalita, _
                                         Offerta) Then

            ' Same two-flag guard as the earlier sections.
            If SWMessaggioAggiuntoDaAltreSezioni = False And SwTemplateErrato = False Then

                ' Subject and body are expanded before the operator address is added to TO.
                SubjectEmail = EspandiTemplate(SoggettoEmail, _
                                               Funzionalita, _
                                               Offerta, _
                                               SwAllegaDatiChiamata)

                ' Built like the group section, except that EspandiIndirizzoTOOperatore also
                ' receives ST_LoginOperatoreAssegnato. Its result is joined with "; " in front of
                ' TO without any blank check, so an empty result leaves TO starting with "; ".
                BodyEmail = EspandiTemplate(TestoEmail, _
                                            Funzionalita, _
                                            Offerta, _
                                            SwAllegaDatiChiamata)

                ' - Indirizzi E-Mail dell'operatore
                TO_CalcolaTemplateTicketCorrente = EspandiIndirizzoTOOperatore(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto, ST_LoginOperatoreAssegnato) & "; " & TO_CalcolaTemplateTicketCorrente

                ' - Inserisce il messaggio in coda

                SwInviaMessaggio_CmCc = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, _
                                                                                    TO_CalcolaTemplateTicketCorrente, _
                                                                                    CC_CalcolatoSenzaCondivisione, _
                                                                                    CmCC_CalcolatoSenzaCondivisione, _
                                                                                    SubjectEmail, _
                                                                                    BodyEmail, _
                                                                                    SwAllegaDatiChiamata, _
                                                                                    SWInviaEMailSubito)
            Else

                ' The operator template was handled elsewhere or is wrong, so nothing is queued
                ' and the flag stays True.
                SwInviaMessaggio_CmCc = True

            End If

        Else

            ' No operator template was found, so the operator section counts as success.
            SwInviaMessaggio_CmCc = True

        End If

        '-----------------------------------------------------------------------------------------------

        '- Seleziona le mail in condivisione

        MailTipoInvio_Corrente = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE

        ' INVIO_A_PERSONE_IN_CONDIVISIONE section. It is the only section that checks for blank
        ' recipient lists before queueing.
        If CalcolaTemplateTicketCorrente(MailTipoEvento_Corrente, _
                                         ST_TipoOggetto, _
                                         MailTipoInvio_Corrente, _
                                         SWMessaggioAggiuntoDaAltreSezioni, _
                                         SwTemplateErrato, _
                                         SwAllegaDatiChiamata, _
                                         TO_CalcolaTemplateTicketCorrente, _
                                         CC_CalcolatoSenzaCondivisione, _
                                         CmCC_CalcolatoSenzaCondivisione, _
                                         SoggettoEmail, _
                                         TestoEmail, _
                                         Funzionalita, _
                                         Offerta) Then

            ' Same guard as before. The sharing addresses are looked up only when this passes.
            If SWMessaggioAggiuntoDaAltreSezioni = False And SwTemplateErrato = False Then

                ' The texts are expanded before the sharing addresses are added, so those
                ' addresses do not reach EspandiTemplate.
                SubjectEmail = EspandiTemplate(SoggettoEmail, _
                                               Funzionalita, _
                                               Offerta, _
                                               SwAllegaDatiChiamata)

                ' Body expansion uses the same three values as the subject.
                BodyEmail = EspandiTemplate(TestoEmail, _
                                            Funzionalita, _
                                            Offerta, _
                                            SwAllegaDatiChiamata)

                ' Called without arguments and only after the template has passed both checks, so
                ' the sharing addresses are fetched only for a section that will build a message.
                CC_Condivisione = AggiungiCondivisioniChiamataACampoInvio()

                ' A result that is blank after trimming leaves TO unchanged. A non-blank result is
                ' prepended untrimmed: " S " with TO "A" gives " S ; A".
                If CC_Condivisione.Trim() <> "" Then

                    ' Trattamento analogo dell'indirizzo aggiunto in CC esternamente
                    TO_CalcolaTemplateTicketCorrente = CC_Condivisione & "; " & TO_CalcolaTemplateTicketCorrente

                End If

                ' The message is queued only when at least one of the three lists is non-blank
                ' after trimming. Example: TO "", CC " " and CmCC "" with no sharing addresses
                ' queue nothing. A TO reduced to "; " by earlier sections trims to ";" and still
                ' passes.
                If TO_CalcolaTemplateTicketCorrente.Trim() <> "" Or _
                   CC_CalcolatoSenzaCondivisione.Trim() <> "" Or _
                   CmCC_CalcolatoSenzaCondivisione.Trim() <> "" Then

                    ' - Inserisce il messaggio in coda

                    SwInviaMessaggio_Condivisione = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, _
                                                                                                TO_CalcolaTemplateTicketCorrente, _
                                                                                                CC_CalcolatoSenzaCondivisione, _
                                                                                                CmCC_CalcolatoSenzaCondivisione, _
                                                                                                SubjectEmail, _
                                                                                                BodyEmail, _
                                                                                                SwAllegaDatiChiamata, _
                                                                                                SWInviaEMailSubito)
                Else

                    ' All three lists are blank, so there is nobody to send to and the section
                    ' reports success.
                    SwInviaMessaggio_Condivisione = True

                End If


            Else

                ' The sharing template was handled elsewhere or is wrong, so nothing is queued and
                ' the section is a success.
                SwInviaMessaggio_Condivisione = True

            End If

        Else

            ' No sharing template was found, so the section is skipped with a success flag.
            SwInviaMessaggio_Condivisione = True

        End If

        ' All five flags must be True. Only a queue call that returned False can clear one, so a
        ' call in which no section queued anything returns True.
        If SWMessaggioAggiunto = True And SwInviaMessaggio_TO = True And SwInviaMessaggio_CC = True And SwInviaMessaggio_CmCc = True And SwInviaMessaggio_Condivisione = True Then
            InviaMessaggi_TicketValutazione = True

        Else
            ' A single failed queue call makes the whole result False. This method does not undo
            ' the queue calls that already succeeded in other sections.
            InviaMessaggi_TicketValutazione = False

        End If

    End Function

    ''' <summary>
    ''' Queues the MailTipoEvento.TICKET_RIAPERTURA messages. Besides the key and previous status,
    ''' it stores the previous solution, closing and evaluation values in the private fields at the
    ''' end of the class. Before each section it passes TestoWorkinfo and SwPublic, with that
    ''' section's send type, to NascondiNotePrivate. Section order, flag mapping and the result rule
    ''' match InviaMessaggi_TicketValutazione.
    ''' </summary>
    Public Function InviaMessaggi_TicketRiapertura(ByVal SIDTipoChiamata As SqlGuid, _
                                                   ByVal AnnoRiferimento As SqlInt16, _
                                                   ByVal NumeroChiamata As SqlInt32, _
                                                   ByVal ValorePrecedente_StatusChiamata As StatusChiamata, _
                                                   ByVal ValorePrecedente_SIDTipoSoluzione1 As SqlGuid, _
                                                   ByVal ValorePrecedente_SIDTipoSoluzione2 As System.Guid, _
                                                   ByVal ValorePrecedente_SIDTipoSoluzione3 As System.Guid, _
                                                   ByVal ValorePrecedente_NoteSoluzione As SqlString, _
                                                   ByVal ValorePrecedente_DataChiusura As SqlDateTime, _
                                                   ByVal ValorePrecedente_LoginOperatoreChiusura As String, _
                                                   ByVal ValorePrecedente_Valutazione As SqlByte, _
                                                   ByVal ValorePrecedente_NoteValutazione As SqlString, _
                                                   ByVal ValorePrecedente_DataValutazione As SqlDateTime, _
                                                   ByVal ValorePrecedente_LoginOperatoreValutazione As String, _
                                                   ByVal TestoWorkinfo As SqlString, _
                                                   ByVal SwPublic As SqlBoolean _
                                                   ) As Boolean

        '-----------------------------------------------------------------------------------------------------

        Dim MailTipoEvento_Corrente As MailTipoEvento
        ' The event type is fixed, while this send type is reassigned before every section and
        ' passed both to NascondiNotePrivate and to CalcolaTemplateTicketCorrente.
        Dim MailTipoInvio_Corrente As MailTipoInvio

        '-----------------------------------------------------------------------------------------------------

        Dim SwTemplateErrato As Boolean
        ' Computed once by InviaMailSubito and given to all five queue calls.
        Dim SWInviaEMailSubito As Boolean

        ' Outcome of the INVIO_PERSONALIZZATO section. The other sections report through the
        ' SwInviaMessaggio_ flags.
        Dim SWMessaggioAggiunto As Boolean


        ' Template TO list. The user, group, operator and sharing sections prepend addresses with
        ' "; ".
        Dim TO_CalcolaTemplateTicketCorrente As String

        ' These two lists reach the queue call unchanged, and only the sharing section tests them
        ' for blank.
        Dim CC_CalcolatoSenzaCondivisione As String
        Dim CmCC_CalcolatoSenzaCondivisione As String
        Dim SwAllegaDatiChiamata As Boolean
        Dim TestoEmail As String
        Dim SoggettoEmail As String
        Dim Funzionalita As String
        Dim Offerta As String
        Dim BodyEmail As String
        Dim SubjectEmail As String
        ' When this or SwTemplateErrato comes back True, the section skips expansion and queueing
        ' and reports success.
        Dim SWMessaggioAggiuntoDaAltreSezioni As Boolean
        ' The flags take, in order, the user, support group, operator and sharing section
        ' outcomes.
        Dim SwInviaMessaggio_TO As Boolean
        Dim SwInviaMessaggio_CC As Boolean
        Dim SwInviaMessaggio_CmCc As Boolean
        Dim SwInviaMessaggio_Condivisione As Boolean
        Dim CC_Condivisione As String

        '----------------------------------------------------------------------------   

        MailTipoEvento_Corrente = MailTipoEvento.TICKET_RIAPERTURA

        ' False until the final check finds every section flag True.
        InviaMessaggi_TicketRiapertura = False

        ' Cleared once here. Each section reuses what the previous one left, including a TO list
        ' with prepended addresses, unless the template lookup replaces it.
        SWMessaggioAggiuntoDaAltreSezioni = False
        SwTemplateErrato = False
        SwAllegaDatiChiamata = False
        TO_CalcolaTemplateTicketCorrente = ""
        CC_CalcolatoSenzaCondivisione = ""
        CmCC_CalcolatoSenzaCondivisione = ""
        SoggettoEmail = ""
        TestoEmail = ""
        Funzionalita = ""
        Offerta = ""
        SubjectEmail = ""
        BodyEmail = ""

        ' Every flag starts True, and every skip branch also writes True. Only a queue call that
        ' returns False can clear a flag.
        SWMessaggioAggiunto = True
        SwInviaMessaggio_TO = True
        SwInviaMessaggio_CC = True

        SwInviaMessaggio_CmCc = True
        SwInviaMessaggio_Condivisione = True

        ' Evaluated once, before the load, for all five queue calls.
        SWInviaEMailSubito = InviaMailSubito()

        CC_Condivisione = ""

        ' The key is stored before CaricaDatiCorrentiTicketSupporto because that call receives no
        ' arguments.
        ST_SIDTipoChiamata_internal = SIDTipoChiamata
        ST_AnnoRiferimento_internal = AnnoRiferimento
        ST_NumeroChiamata_internal = NumeroChiamata

        ' The ST_ and STC_ fields read below, including ST_LoginOperatoreModifica on the next
        ' line, are read after this call.
        CaricaDatiCorrentiTicketSupporto()

        ' The reopening login is copied from ST_LoginOperatoreModifica only after
        ' CaricaDatiCorrentiTicketSupporto has run for the key above. It is the only loaded field
        ' copied into an _internal field in this method.
        ST_LoginOperatoreRiapertura_internal = ST_LoginOperatoreModifica

        ' The previous values are stored after the load so the template calls see the caller's
        ' values. The SqlGuid, SqlString and SqlDateTime arguments are copied as they are, keeping
        ' Null.
        ST_VP_StatusChiamata_internal = ValorePrecedente_StatusChiamata
        ST_VP_SIDTipoSoluzione1_internal = ValorePrecedente_SIDTipoSoluzione1
        ' System.Guid widens to the SqlGuid field, so these two fields are never Null after this,
        ' unlike the first solution type, which may arrive as SqlGuid.Null.
        ST_VP_SIDTipoSoluzione2_internal = ValorePrecedente_SIDTipoSoluzione2
        ST_VP_SIDTipoSoluzione3_internal = ValorePrecedente_SIDTipoSoluzione3
        ST_VP_NoteSoluzione_internal = ValorePrecedente_NoteSoluzione
        ST_VP_DataChiusura_internal = ValorePrecedente_DataChiusura
        ' The String parameter is converted to the SqlString field on assignment.
        ST_VP_LoginOperatoreChiusura_internal = ValorePrecedente_LoginOperatoreChiusura
        ' The target field is a Byte, so the SqlByte is narrowed on assignment. A Null
        ' evaluation is stored as the Byte default value.
        ST_VP_Valutazione_internal = If(ValorePrecedente_Valutazione.IsNull, Nothing, ValorePrecedente_Valutazione.Value)
        ' Same narrowing into a String field: a Null SqlString is stored as an empty string.
        ST_VP_NoteValutazione_internal = If(ValorePrecedente_NoteValutazione.IsNull, "", ValorePrecedente_NoteValutazione.Value)
        ' Copied as an SqlDateTime, so a missing evaluation date stays Null.
        ST_VP_DataValutazione_internal = ValorePrecedente_DataValutazione
        ' The String login is converted to the SqlString field on assignment, like the closing
        ' login.
        ST_VP_LoginOperatoreValutazione_internal = ValorePrecedente_LoginOperatoreValutazione

        '- Nella riapertura la comm è presente solo all'utente, in tutti gli altri casi la mail è standard

        MailTipoInvio_Corrente = MailTipoInvio.INVIO_PERSONALIZZATO
        ' Called before each section with that section's send type, so what it prepares is in
        ' place for the lookup that follows. CStr and CBool use the SqlString and SqlBoolean
        ' conversions, which read Value. TestoWorkinfo and SwPublic must therefore not be Null, or
        ' SqlNullValueException is raised before any message is queued.
        NascondiNotePrivate(MailTipoInvio_Corrente, CStr(TestoWorkinfo), CBool(SwPublic))

        ' Personalised section lookup, made right after NascondiNotePrivate has been given the
        ' INVIO_PERSONALIZZATO type.
        If CalcolaTemplateTicketCorrente(MailTipoEvento_Corrente, _
                                         ST_TipoOggetto, _
                                         MailTipoInvio_Corrente, _
                                         SWMessaggioAggiuntoDaAltreSezioni, _
                                         SwTemplateErrato, _
                                         SwAllegaDatiChiamata, _
                                         TO_CalcolaTemplateTicketCorrente, _
                                         CC_CalcolatoSenzaCondivisione, _
                                         CmCC_CalcolatoSenzaCondivisione, _
                                         SoggettoEmail, _
                                         TestoEmail, _
                                         Funzionalita, _
                                         Offerta) Then

            ' Build and queue only if the lookup did not defer to another section and did not mark
            ' the template as wrong.
            If SWMessaggioAggiuntoDaAltreSezioni = False And SwTemplateErrato = False Then

                ' Subject and body share the same Funzionalita, Offerta and attachment flag from
                ' the lookup.
                SubjectEmail = EspandiTemplate(SoggettoEmail, _
                                               Funzionalita, _
                                               Offerta, _
                                               SwAllegaDatiChiamata)

                ' The body is ready, and the queue call below sends the template TO list with no
                ' addresses added.
                BodyEmail = EspandiTemplate(TestoEmail, _
                                            Funzionalita, _
                                            Offerta, _
                                            SwAllegaDatiChiamata)
                ' - Inserisce il messaggio in coda

                SWMessaggioAggiunto = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, _
                                                                                  TO_CalcolaTemplateTicketCorrente, _
                                                                                  CC_CalcolatoSenzaCondivisione, _
                                                                                  CmCC_CalcolatoSenzaCondivisione, _
                                                                                  SubjectEmail, _
                                                                                  BodyEmail, _
                                                                                  SwAllegaDatiChiamata, _
                                                                                  SWInviaEMailSubito)
            Else

                ' Template handled elsewhere or wrong, so the personalised section is a success
                ' without queueing.
                SWMessaggioAggiunto = True

            End If

        Else

            ' No personalised template was found, so nothing is queued and the section counts as
            ' success.
            SWMessaggioAggiunto = True

        End If

        '- Nella riapertura la comm è presente solo all'utente, in tutti gli altri casi la mail è standard

        MailTipoInvio_Corrente = MailTipoInvio.INVIO_A_UTENTE
        ' Repeated with the user send type because NascondiNotePrivate receives a different
        ' MailTipoInvio in each section.
        NascondiNotePrivate(MailTipoInvio_Corrente, CStr(TestoWorkinfo), CBool(SwPublic))

        ' User section lookup, reusing the variables left by the personalised section.
        If CalcolaTemplateTicketCorrente(MailTipoEvento_Corrente, _
                                         ST_TipoOggetto, _
                                         MailTipoInvio_Corrente, _
                                         SWMessaggioAggiuntoDaAltreSezioni, _
                                         SwTemplateErrato, _
                                         SwAllegaDatiChiamata, _
                                         TO_CalcolaTemplateTicketCorrente, _
                                         CC_CalcolatoSenzaCondivisione, _
                                         CmCC_CalcolatoSenzaCondivisione, _
                                         SoggettoEmail, _
                                         TestoEmail, _
                                         Funzionalita, _
                                         Offerta) Then

            ' Same two-flag guard before building the user message.
            If SWMessaggioAggiuntoDaAltreSezioni = False And SwTemplateErrato = False Then

                ' Expanded before the alternative and location addresses are added to TO.
                SubjectEmail = EspandiTemplate(SoggettoEmail, _
                                               Funzionalita, _
                                               Offerta, _
                                               SwAllegaDatiChiamata)

                ' The body comes next, then the alternative address, and the location address
                ' last, so the location address ends up at the front.
                BodyEmail = EspandiTemplate(TestoEmail, _
                                            Funzionalita, _
                                            Offerta, _
                                            SwAllegaDatiChiamata)

                ' - Aggiunge l'email alternativa a quelle TO di default   
                If ST_EmailContattoAlternativo.Trim() <> "" Then

                    ' Example: TO "A" and alternative " B " give "B; A". An empty TO leaves "B; ".
                    TO_CalcolaTemplateTicketCorrente = ST_EmailContattoAlternativo.Trim() & "; " & TO_CalcolaTemplateTicketCorrente

                End If

                '- Aggiunge la sede del contatto
                If STC_SIDPostazioneContatto <> GUID_NULLO Then

                    ' Applied only when STC_SIDPostazioneContatto differs from GUID_NULLO. With
                    ' location "C" the example becomes "C; B; A". The returned string is prepended
                    ' without a blank check.
                    TO_CalcolaTemplateTicketCorrente = EspandiIndirizzoTOPostazioneContatto(GB_SIDOrganizzazione, STC_SIDPostazioneContatto) & "; " & TO_CalcolaTemplateTicketCorrente

                End If

                '- Inserisce il messaggio in coda

                SwInviaMessaggio_TO = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, _
                                                                                  TO_CalcolaTemplateTicketCorrente, _
                                                                                  CC_CalcolatoSenzaCondivisione, _
                                                                                  CmCC_CalcolatoSenzaCondivisione, _
                                                                                  SubjectEmail, _
                                                                                  BodyEmail, _
                                                                                  SwAllegaDatiChiamata, _
                                                                                  SWInviaEMailSubito)
            Else

                ' The user template was deferred or wrong, so SwInviaMessaggio_TO stays True.
                SwInviaMessaggio_TO = True

            End If

        Else

            ' The user lookup failed, so the user section is skipped as a success.
            SwInviaMessaggio_TO = True

        End If

        '-----------------------------------------------------------------------------------------------

        '- Seleziona le mail per il gruppo supporto 

        MailTipoInvio_Corrente = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
        ' Same call with the support group send type, placed before that section's lookup.
        NascondiNotePrivate(MailTipoInvio_Corrente, CStr(TestoWorkinfo), CBool(SwPublic))

        ' Support group lookup. Its outcome ends in SwInviaMessaggio_CC.
        If CalcolaTemplateTicketCorrente(MailTipoEvento_Corrente, _
                                         ST_TipoOggetto, _
                                         MailTipoInvio_Corrente, _
                                         SWMessaggioAggiuntoDaAltreSezioni, _
                                         SwTemplateErrato, _
                                         SwAllegaDatiChiamata, _
                                         TO_CalcolaTemplateTicketCorrente, _
                                         CC_CalcolatoSenzaCondivisione, _
                                         CmCC_CalcolatoSenzaCondivisione, _
                                         SoggettoEmail, _
                                         TestoEmail, _
                                         Funzionalita, _
                                         Offerta) Then

            ' Same guard as the earlier sections.
            If SWMessaggioAggiuntoDaAltreSezioni = False And SwTemplateErrato = False Then

                ' Subject and body are built before the group addresses join the TO list.
                SubjectEmail = EspandiTemplate(SoggettoEmail, _
                                               Funzionalita, _
                                               Offerta, _
                                               SwAllegaDatiChiamata)

                ' EspandiIndirizzoTOGruppoSupporto's result always goes in front with "; ". An
                ' empty result turns TO "A" into "; A".
                BodyEmail = EspandiTemplate(TestoEmail, _
                                            Funzionalita, _
                                            Offerta, _
                                            SwAllegaDatiChiamata)
                ' - Indirizzi E-Mail del gruppo supporto
                TO_CalcolaTemplateTicketCorrente = EspandiIndirizzoTOGruppoSupporto(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto) & "; " & TO_CalcolaTemplateTicketCorrente

                ' - Inserisce il messaggio in coda

                SwInviaMessaggio_CC = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, _
                                                                                  TO_CalcolaTemplateTicketCorrente, _
                                                                                  CC_CalcolatoSenzaCondivisione, _
                                                                                  CmCC_CalcolatoSenzaCondivisione, _
                                                                                  SubjectEmail, _
                                                                                  BodyEmail, _
                                                                                  SwAllegaDatiChiamata, _
                                                                                  SWInviaEMailSubito)
            Else

                ' Deferred or wrong group template, so nothing is queued and the flag reports
                ' success.
                SwInviaMessaggio_CC = True

            End If

        Else

            ' No group template, so the group section is a success.
            SwInviaMessaggio_CC = True

        End If

        '-----------------------------------------------------------------------------------------------

        '- Seleziona le mail per l'operatore 

        MailTipoInvio_Corrente = MailTipoInvio.INVIO_A_OPERATORE
        ' Same call with the operator send type, before the operator lookup.
        NascondiNotePrivate(MailTipoInvio_Corrente, CStr(TestoWorkinfo), CBool(SwPublic))

        ' Operator lookup. Its outcome ends in SwInviaMessaggio_CmCc.
        If CalcolaTemplateTicketCorrente(MailTipoEvento_Corrente, _
                                         ST_TipoOggetto, _
                                         MailTipoInvio_Corrente, _
                                         SWMessaggioAggiuntoDaAltreSezioni, _
                                         SwTemplateErrato, _
                                         SwAllegaDatiChiamata, _
                                         TO_CalcolaTemplateTicketCorrente, _
                                         CC_CalcolatoSenzaCondivisione, _
                                         CmCC_CalcolatoSenzaCondivisione, _
                                         SoggettoEmail, _
                                         TestoEmail, _
                                         Funzionalita, _
                                         Offerta) Then

            ' Same two-flag guard.
            If SWMessaggioAggiuntoDaAltreSezioni = False And SwTemplateErrato = False Then

                ' Expansion precedes the operator address, as in the other sections.
                SubjectEmail = EspandiTemplate(SoggettoEmail, _
                                               Funzionalita, _
                                               Offerta, _
                                               SwAllegaDatiChiamata)

                ' The operator address also depends on ST_LoginOperatoreAssegnato and is prepended
                ' with "; " without a blank check.
                BodyEmail = EspandiTemplate(TestoEmail, _
                                            Funzionalita, _
                                            Offerta, _
                                            SwAllegaDatiChiamata)
                ' - Indirizzi E-Mail dell'operatore
                TO_CalcolaTemplateTicketCorrente = EspandiIndirizzoTOOperatore(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto, ST_LoginOperatoreAssegnato) & "; " & TO_CalcolaTemplateTicketCorrente

                ' - Inserisce il messaggio in coda

                SwInviaMessaggio_CmCc = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, _
                                                                                    TO_CalcolaTemplateTicketCorrente, _
                                                                                    CC_CalcolatoSenzaCondivisione, _
                                                                                    CmCC_CalcolatoSenzaCondivisione, _
                                                                                    SubjectEmail, _
                                                                                    BodyEmail, _
                                                                                    SwAllegaDatiChiamata, _
                                                                                    SWInviaEMailSubito)

            Else

                ' Deferred or wrong operator template, so nothing is queued and the flag stays
                ' True.
                SwInviaMessaggio_CmCc = True

            End If

        Else

            ' No operator template, so the operator section counts as success.
            SwInviaMessaggio_CmCc = True

        End If

        '-----------------------------------------------------------------------------------------------

        '- Seleziona le mail in condivisione

        MailTipoInvio_Corrente = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
        ' Last call, with the sharing send type, before the sharing lookup.
        NascondiNotePrivate(MailTipoInvio_Corrente, CStr(TestoWorkinfo), CBool(SwPublic))

        ' Sharing lookup. It is the only section that skips queueing when every list is blank.
        If CalcolaTemplateTicketCorrente(MailTipoEvento_Corrente, _
                                         ST_TipoOggetto, _
                                         MailTipoInvio_Corrente, _
                                         SWMessaggioAggiuntoDaAltreSezioni, _
                                         SwTemplateErrato, _
                                         SwAllegaDatiChiamata, _
                                         TO_CalcolaTemplateTicketCorrente, _
                                         CC_CalcolatoSenzaCondivisione, _
                                         CmCC_CalcolatoSenzaCondivisione, _
                                         SoggettoEmail, _
                                         TestoEmail, _
                                         Funzionalita, _
                                         Offerta) Then

            ' Same guard. Sharing addresses are fetched only when this passes.
            If SWMessaggioAggiuntoDaAltreSezioni = False And SwTemplateErrato = False Then

                ' Texts are expanded before the sharing addresses join TO.
                SubjectEmail = EspandiTemplate(SoggettoEmail, _
                                               Funzionalita, _
                                               Offerta, _
                                               SwAllegaDatiChiamata)

                ' The body uses the same inputs as the subject.
                BodyEmail = EspandiTemplate(TestoEmail, _
                                            Funzionalita, _
                                            Offerta, _
                                            SwAllegaDatiChiamata)

                ' Fetched only for a sharing message that will be built.
                CC_Condivisione = AggiungiCondivisioniChiamataACampoInvio()

                ' A blank result leaves TO alone. Otherwise it is prepended untrimmed, so " S "
                ' and "A" give " S ; A".
                If CC_Condivisione.Trim() <> "" Then

                    ' Trattamento analogo dell'indirizzo aggiunto in CC esternamente
                    TO_CalcolaTemplateTicketCorrente = CC_Condivisione & "; " & TO_CalcolaTemplateTicketCorrente

                End If

                ' Queue only if a list is non-blank after trimming. A TO left as "; " by earlier
                ' sections trims to ";" and still passes.
                If TO_CalcolaTemplateTicketCorrente.Trim() <> "" Or _
                   CC_CalcolatoSenzaCondivisione.Trim() <> "" Or _
                   CmCC_CalcolatoSenzaCondivisione.Trim() <> "" Then

                    ' - Inserisce il messaggio in coda

                    SwInviaMessaggio_Condivisione = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, _
                                                                                                TO_CalcolaTemplateTicketCorrente, _
                                                                                                CC_CalcolatoSenzaCondivisione, _
                                                                                                CmCC_CalcolatoSenzaCondivisione, _
                                                                                                SubjectEmail, _
                                                                                                BodyEmail, _
                                                                                                SwAllegaDatiChiamata, _
                                                                                                SWInviaEMailSubito)

                Else

                    ' All lists are blank, so there is no recipient and the section counts as
                    ' success.
                    SwInviaMessaggio_Condivisione = True

                End If

            Else

                ' The sharing template was deferred or is wrong, so nothing is queued.
                SwInviaMessaggio_Condivisione = True

            End If

        Else

            ' No sharing template, so the sharing section is skipped as a success.
            SwInviaMessaggio_Condivisione = True

        End If

        ' The result is True only when no queue call returned False. Messages already queued stay
        ' queued whatever the outcome.
        If SWMessaggioAggiunto = True And SwInviaMessaggio_TO = True And SwInviaMessaggio_CC = True And SwInviaMessaggio_CmCc = True And SwInviaMessaggio_Condivisione = True Then
            InviaMessaggi_TicketRiapertura = True

        Else
            InviaMessaggi_TicketRiapertura = False

        End If

    End Function

    ''' <summary>
    ''' Queues the MailTipoEvento.TICKET_ANNULLAMENTO messages. It stores only the key and previous
    ''' status, then runs the same five sections as the reopening path, calling NascondiNotePrivate
    ''' with TestoWorkinfo and SwPublic before each. Result rule and flag mapping match the other
    ''' two functions.
    ''' </summary>
    Public Function InviaMessaggi_TicketAnnullamento(ByVal SIDTipoChiamata As SqlGuid, _
                                                     ByVal AnnoRiferimento As SqlInt16, _
                                                     ByVal NumeroChiamata As SqlInt32, _
                                                     ByVal ValorePrecedente_StatusChiamata As StatusChiamata, _
                                                     ByVal TestoWorkinfo As SqlString, _
                                                     ByVal SwPublic As SqlBoolean _
                                                    ) As Boolean

        ' The event type stays fixed, while the send type changes per section and feeds both
        ' NascondiNotePrivate and the template lookup.
        Dim MailTipoEvento_Corrente As MailTipoEvento
        Dim MailTipoInvio_Corrente As MailTipoInvio

        '-----------------------------------------------------------------------------------------------------
        Dim SwTemplateErrato As Boolean
        ' Computed once by InviaMailSubito and used by every queue call.
        Dim SWInviaEMailSubito As Boolean

        ' Outcome of the personalised section only.
        Dim SWMessaggioAggiunto As Boolean

        ' Template TO list, extended by prepending in the later sections.
        Dim TO_CalcolaTemplateTicketCorrente As String

        ' Passed to the queue calls unchanged, and tested for blank only in the sharing section.
        Dim CC_CalcolatoSenzaCondivisione As String
        Dim CmCC_CalcolatoSenzaCondivisione As String

        Dim SwAllegaDatiChiamata As Boolean
        Dim TestoEmail As String
        Dim SoggettoEmail As String
        Dim Funzionalita As String
        Dim Offerta As String
        Dim BodyEmail As String
        Dim SubjectEmail As String
        ' When this or SwTemplateErrato is True after a lookup, the section is skipped and
        ' succeeds.
        Dim SWMessaggioAggiuntoDaAltreSezioni As Boolean
        ' User, support group, operator and sharing outcomes, in that order.
        Dim SwInviaMessaggio_TO As Boolean
        Dim SwInviaMessaggio_CC As Boolean
        Dim SwInviaMessaggio_CmCc As Boolean
        Dim SwInviaMessaggio_Condivisione As Boolean
        Dim CC_Condivisione As String

        '----------------------------------------------------------------------------------

        MailTipoEvento_Corrente = MailTipoEvento.TICKET_ANNULLAMENTO

        ' False until the final check finds every flag True.
        InviaMessaggi_TicketAnnullamento = False

        ' Cleared only here. Later sections inherit what earlier ones left, including a prefixed
        ' TO list, unless the lookup overwrites it.
        SWMessaggioAggiuntoDaAltreSezioni = False
        SwTemplateErrato = False
        SwAllegaDatiChiamata = False
        TO_CalcolaTemplateTicketCorrente = ""
        CC_CalcolatoSenzaCondivisione = ""
        CmCC_CalcolatoSenzaCondivisione = ""
        SoggettoEmail = ""
        TestoEmail = ""
        Funzionalita = ""
        Offerta = ""
        SubjectEmail = ""
        BodyEmail = ""

        ' Every flag starts True, and only a queue call returning False can clear one.
        SWMessaggioAggiunto = True
        SwInviaMessaggio_TO = True
        SwInviaMessaggio_CC = True

        SwInviaMessaggio_CmCc = True
        SwInviaMessaggio_Condivisione = True
        ' One value is used for every queue call of this cancellation.
        SWInviaEMailSubito = InviaMailSubito()

        CC_Condivisione = ""

        ' The key is stored in fields because CaricaDatiCorrentiTicketSupporto takes no arguments.
        ST_SIDTipoChiamata_internal = SIDTipoChiamata
        ST_AnnoRiferimento_internal = AnnoRiferimento
        ST_NumeroChiamata_internal = NumeroChiamata

        ' Fields such as ST_TipoOggetto and the contact, group and operator fields are read only
        ' after this call.
        CaricaDatiCorrentiTicketSupporto()

        ' Written after the load, so the caller's previous status is in the field for the lookups
        ' below.
        ST_VP_StatusChiamata_internal = ValorePrecedente_StatusChiamata

        ' The personalised section comes first, as in the other two functions.
        MailTipoInvio_Corrente = MailTipoInvio.INVIO_PERSONALIZZATO
        ' TestoWorkinfo and SwPublic must be non-Null, because CStr and CBool read their Value and
        ' would raise SqlNullValueException before any lookup.
        NascondiNotePrivate(MailTipoInvio_Corrente, CStr(TestoWorkinfo), CBool(SwPublic))

        ' Personalised lookup. A False return skips the section with a success flag.
        If CalcolaTemplateTicketCorrente(MailTipoEvento_Corrente, _
                                         ST_TipoOggetto, _
                                         MailTipoInvio_Corrente, _
                                         SWMessaggioAggiuntoDaAltreSezioni, _
                                         SwTemplateErrato, _
                                         SwAllegaDatiChiamata, _
                                         TO_CalcolaTemplateTicketCorrente, _
                                         CC_CalcolatoSenzaCondivisione, _
                                         CmCC_CalcolatoSenzaCondivisione, _
                                         SoggettoEmail, _
                                         TestoEmail, _
                                         Funzionalita, _
                                         Offerta) Then

            ' Build and queue only if neither flag returned by the lookup is set.
            If SWMessaggioAggiuntoDaAltreSezioni = False And SwTemplateErrato = False Then

                ' Subject and body share Funzionalita, Offerta and SwAllegaDatiChiamata.
                SubjectEmail = EspandiTemplate(SoggettoEmail, _
                                               Funzionalita, _
                                               Offerta, _
                                               SwAllegaDatiChiamata)

                ' The queue call below sends the template TO list with nothing added, and its
                ' result becomes SWMessaggioAggiunto.
                BodyEmail = EspandiTemplate(TestoEmail, _
                                            Funzionalita, _
                                            Offerta, _
                                            SwAllegaDatiChiamata)
                '- Inserisce il messaggio in coda

                SWMessaggioAggiunto = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, _
                                                                                  TO_CalcolaTemplateTicketCorrente, _
                                                                                  CC_CalcolatoSenzaCondivisione, _
                                                                                  CmCC_CalcolatoSenzaCondivisione, _
                                                                                  SubjectEmail, _
                                                                                  BodyEmail, _
                                                                                  SwAllegaDatiChiamata, _
                                                                                  SWInviaEMailSubito)

            Else

                ' Deferred or wrong personalised template, so nothing is queued.
                SWMessaggioAggiunto = True

            End If

        Else

            ' No personalised template, so the section counts as success.
            SWMessaggioAggiunto = True

        End If

        ' User section. Unlike the other two functions it has no explanatory comment, but its
        ' steps are identical.
        MailTipoInvio_Corrente = MailTipoInvio.INVIO_A_UTENTE
        ' Given the user send type before the user lookup.
        NascondiNotePrivate(MailTipoInvio_Corrente, CStr(TestoWorkinfo), CBool(SwPublic))

        ' User lookup, reusing the variables left by the personalised section.
        If CalcolaTemplateTicketCorrente(MailTipoEvento_Corrente, _
                                         ST_TipoOggetto, _
                                         MailTipoInvio_Corrente, _
                                         SWMessaggioAggiuntoDaAltreSezioni, _
                                         SwTemplateErrato, _
                                         SwAllegaDatiChiamata, _
                                         TO_CalcolaTemplateTicketCorrente, _
                                         CC_CalcolatoSenzaCondivisione, _
                                         CmCC_CalcolatoSenzaCondivisione, _
                                         SoggettoEmail, _
                                         TestoEmail, _
                                         Funzionalita, _
                                         Offerta) Then

            ' Same two-flag guard.
            If SWMessaggioAggiuntoDaAltreSezioni = False And SwTemplateErrato = False Then

                ' Expanded before any address is added to TO.
                SubjectEmail = EspandiTemplate(SoggettoEmail, _
                                               Funzionalita, _
                                               Offerta, _
                                               SwAllegaDatiChiamata)

                ' The alternative address is added first and the location address second, so the
                ' location address ends up at the front.
                BodyEmail = EspandiTemplate(TestoEmail, _
                                            Funzionalita, _
                                            Offerta, _
                                            SwAllegaDatiChiamata)
                ' - Aggiunge l'email alternativa a quelle TO di default   
                If ST_EmailContattoAlternativo.Trim() <> "" Then

                    ' Example: TO "A" and alternative " B " give "B; A".
                    TO_CalcolaTemplateTicketCorrente = ST_EmailContattoAlternativo.Trim() & "; " & TO_CalcolaTemplateTicketCorrente

                End If

                '- Aggiunge la sede del contatto
                If STC_SIDPostazioneContatto <> GUID_NULLO Then

                    ' Only when STC_SIDPostazioneContatto is not GUID_NULLO. Location "C" then
                    ' gives "C; B; A".
                    TO_CalcolaTemplateTicketCorrente = EspandiIndirizzoTOPostazioneContatto(GB_SIDOrganizzazione, STC_SIDPostazioneContatto) & "; " & TO_CalcolaTemplateTicketCorrente

                End If

                ' - Inserisce il messaggio in coda

                SwInviaMessaggio_TO = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, _
                                                                                  TO_CalcolaTemplateTicketCorrente, _
                                                                                  CC_CalcolatoSenzaCondivisione, _
                                                                                  CmCC_CalcolatoSenzaCondivisione, _
                                                                                  SubjectEmail, _
                                                                                  BodyEmail, _
                                                                                  SwAllegaDatiChiamata, _
                                                                                  SWInviaEMailSubito)

            Else

                ' Deferred or wrong user template, so SwInviaMessaggio_TO stays True.
                SwInviaMessaggio_TO = True

            End If

        Else

            ' No user template, so the user section is a success.
            SwInviaMessaggio_TO = True

        End If

        '-----------------------------------------------------------------------------------------------

        '- Seleziona le mail per il gruppo supporto 

        MailTipoInvio_Corrente = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
        ' Group send type, set before the group lookup.
        NascondiNotePrivate(MailTipoInvio_Corrente, CStr(TestoWorkinfo), CBool(SwPublic))

        ' Support group lookup, feeding SwInviaMessaggio_CC.
        If CalcolaTemplateTicketCorrente(MailTipoEvento_Corrente, _
                                         ST_TipoOggetto, _
                                         MailTipoInvio_Corrente, _
                                         SWMessaggioAggiuntoDaAltreSezioni, _
                                         SwTemplateErrato, _
                                         SwAllegaDatiChiamata, _
                                         TO_CalcolaTemplateTicketCorrente, _
                                         CC_CalcolatoSenzaCondivisione, _
                                         CmCC_CalcolatoSenzaCondivisione, _
                                         SoggettoEmail, _
                                         TestoEmail, _
                                         Funzionalita, _
                                         Offerta) Then

            ' Same guard as the other sections.
            If SWMessaggioAggiuntoDaAltreSezioni = False And SwTemplateErrato = False Then

                ' Texts are built before the group addresses are prepended.
                SubjectEmail = EspandiTemplate(SoggettoEmail, _
                                               Funzionalita, _
                                               Offerta, _
                                               SwAllegaDatiChiamata)

                ' The group addresses are always prepended with "; ", so an empty group result
                ' yields "; A" from "A".
                BodyEmail = EspandiTemplate(TestoEmail, _
                                            Funzionalita, _
                                            Offerta, _
                                            SwAllegaDatiChiamata)
                ' - Indirizzi E-Mail del gruppo supporto
                TO_CalcolaTemplateTicketCorrente = EspandiIndirizzoTOGruppoSupporto(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto) & "; " & TO_CalcolaTemplateTicketCorrente

                ' - Inserisce il messaggio in coda

                SwInviaMessaggio_CC = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, _
                                                                                  TO_CalcolaTemplateTicketCorrente, _
                                                                                  CC_CalcolatoSenzaCondivisione, _
                                                                                  CmCC_CalcolatoSenzaCondivisione, _
                                                                                  SubjectEmail, _
                                                                                  BodyEmail, _
                                                                                  SwAllegaDatiChiamata, _
                                                                                  SWInviaEMailSubito)
            Else

                ' Deferred or wrong group template, so nothing is queued.
                SwInviaMessaggio_CC = True

            End If

        Else

            ' No group template, so the group section succeeds.
            SwInviaMessaggio_CC = True

        End If

        '-----------------------------------------------------------------------------------------------

        '- Seleziona le mail per l'operatore 

        MailTipoInvio_Corrente = MailTipoInvio.INVIO_A_OPERATORE
        ' Operator send type, set before the operator lookup.
        NascondiNotePrivate(MailTipoInvio_Corrente, CStr(TestoWorkinfo), CBool(SwPublic))

        ' Operator lookup, feeding SwInviaMessaggio_CmCc.
        If CalcolaTemplateTicketCorrente(MailTipoEvento_Corrente, _
                                         ST_TipoOggetto, _
                                         MailTipoInvio_Corrente, _
                                         SWMessaggioAggiuntoDaAltreSezioni, _
                                         SwTemplateErrato, _
                                         SwAllegaDatiChiamata, _
                                         TO_CalcolaTemplateTicketCorrente, _
                                         CC_CalcolatoSenzaCondivisione, _
                                         CmCC_CalcolatoSenzaCondivisione, _
                                         SoggettoEmail, _
                                         TestoEmail, _
                                         Funzionalita, _
                                         Offerta) Then

            ' Same two-flag guard.
            If SWMessaggioAggiuntoDaAltreSezioni = False And SwTemplateErrato = False Then

                ' Expansion precedes the operator address.
                SubjectEmail = EspandiTemplate(SoggettoEmail, _
                                               Funzionalita, _
                                               Offerta, _
                                               SwAllegaDatiChiamata)

                ' The operator address is built with ST_LoginOperatoreAssegnato and prepended with
                ' "; " without a blank check.
                BodyEmail = EspandiTemplate(TestoEmail, _
                                            Funzionalita, _
                                            Offerta, _
                                            SwAllegaDatiChiamata)
                ' - Indirizzi E-Mail dell'operatore
                TO_CalcolaTemplateTicketCorrente = EspandiIndirizzoTOOperatore(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto, ST_LoginOperatoreAssegnato) & "; " & TO_CalcolaTemplateTicketCorrente

                ' - Inserisce il messaggio in coda

                SwInviaMessaggio_CmCc = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, _
                                                                                    TO_CalcolaTemplateTicketCorrente, _
                                                                                    CC_CalcolatoSenzaCondivisione, _
                                                                                    CmCC_CalcolatoSenzaCondivisione, _
                                                                                    SubjectEmail, _
                                                                                    BodyEmail, _
                                                                                    SwAllegaDatiChiamata, _
                                                                                    SWInviaEMailSubito)
            Else

                ' Deferred or wrong operator template, so the flag stays True.
                SwInviaMessaggio_CmCc = True

            End If

        Else

            ' No operator template, so the operator section succeeds.
            SwInviaMessaggio_CmCc = True

        End If

        '-----------------------------------------------------------------------------------------------

        '- Seleziona le mail in condivisione

        MailTipoInvio_Corrente = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
        ' Sharing send type, set before the last lookup.
        NascondiNotePrivate(MailTipoInvio_Corrente, CStr(TestoWorkinfo), CBool(SwPublic))

        ' Sharing lookup, the only section that can skip queueing because every list is blank.
        If CalcolaTemplateTicketCorrente(MailTipoEvento_Corrente, _
                                         ST_TipoOggetto, _
                                         MailTipoInvio_Corrente, _
                                         SWMessaggioAggiuntoDaAltreSezioni, _
                                         SwTemplateErrato, _
                                         SwAllegaDatiChiamata, _
                                         TO_CalcolaTemplateTicketCorrente, _
                                         CC_CalcolatoSenzaCondivisione, _
                                         CmCC_CalcolatoSenzaCondivisione, _
                                         SoggettoEmail, _
                                         TestoEmail, _
                                         Funzionalita, _
                                         Offerta) Then

            ' Same guard. Sharing addresses are fetched only past it.
            If SWMessaggioAggiuntoDaAltreSezioni = False And SwTemplateErrato = False Then

                ' Texts are expanded before the sharing addresses are added.
                SubjectEmail = EspandiTemplate(SoggettoEmail, _
                                               Funzionalita, _
                                               Offerta, _
                                               SwAllegaDatiChiamata)

                ' The body uses the same inputs as the subject.
                BodyEmail = EspandiTemplate(TestoEmail, _
                                            Funzionalita, _
                                            Offerta, _
                                            SwAllegaDatiChiamata)

                ' Fetched only when a sharing message will be built.
                CC_Condivisione = AggiungiCondivisioniChiamataACampoInvio()

                ' A blank result leaves TO unchanged. A non-blank one is prepended untrimmed.
                If CC_Condivisione.Trim() <> "" Then

                    ' Trattamento analogo dell'indirizzo aggiunto in CC esternamente
                    TO_CalcolaTemplateTicketCorrente = CC_Condivisione & "; " & TO_CalcolaTemplateTicketCorrente

                End If

                ' Queue only if any list is non-blank after trimming. Empty TO, CC and CmCC lists
                ' skip the queue call with a success flag.
                If TO_CalcolaTemplateTicketCorrente.Trim() <> "" Or _
                   CC_CalcolatoSenzaCondivisione.Trim() <> "" Or _
                   CmCC_CalcolatoSenzaCondivisione.Trim() <> "" Then

                    ' - Inserisce il messaggio in coda

                    SwInviaMessaggio_Condivisione = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, _
                                                                                                TO_CalcolaTemplateTicketCorrente, _
                                                                                                CC_CalcolatoSenzaCondivisione, _
                                                                                                CmCC_CalcolatoSenzaCondivisione, _
                                                                                                SubjectEmail, _
                                                                                                BodyEmail, _
                                                                                                SwAllegaDatiChiamata, _
                                                                                                SWInviaEMailSubito)

                Else

                    ' No recipients in any list, so the section counts as success.
                    SwInviaMessaggio_Condivisione = True

                End If

            Else

                ' Deferred or wrong sharing template, so nothing is queued.
                SwInviaMessaggio_Condivisione = True

            End If

        Else

            ' No sharing template, so the sharing section is a success.
            SwInviaMessaggio_Condivisione = True

        End If

        ' True only when no queue call returned False. A cancellation in which every section was
        ' skipped returns True.
        If SWMessaggioAggiunto = True And SwInviaMessaggio_TO = True And SwInviaMessaggio_CC = True And SwInviaMessaggio_CmCc = True And SwInviaMessaggio_Condivisione = True Then
            InviaMessaggi_TicketAnnullamento = True

        Else
            ' Any failed queue call makes the result False. Messages queued by earlier sections
            ' are not withdrawn here.
            InviaMessaggi_TicketAnnullamento = False

        End If


    End Function


#End Region

#Region " Interfaccia Internal "

#End Region

#Region " Interfaccia Private "

    ''' <summary>
    ''' Previous closing operator login, copied by InviaMessaggi_TicketRiapertura from its String
    ''' parameter.
    ''' </summary>
    Private ST_VP_LoginOperatoreChiusura_internal As SqlString
    ''' <summary>
    ''' Previous closing date. As an SqlDateTime it keeps Null when the ticket had no closing date.
    ''' </summary>
    Private ST_VP_DataChiusura_internal As SqlDateTime
    ''' <summary>
    ''' Login of the operator reopening the ticket, copied from ST_LoginOperatoreModifica after the
    ''' ticket is loaded.
    ''' </summary>
    Private ST_LoginOperatoreRiapertura_internal As SqlString
    ''' <summary>
    ''' Previous evaluation date. Null is preserved.
    ''' </summary>
    Private ST_VP_DataValutazione_internal As SqlDateTime
    ''' <summary>
    ''' Previous evaluation operator login, converted from the String parameter.
    ''' </summary>
    Private ST_VP_LoginOperatoreValutazione_internal As SqlString
    ''' <summary>
    ''' A plain Byte, so it cannot hold Null. A Null previous evaluation and a real evaluation of 0
    ''' both end up as 0.
    ''' </summary>
    Private ST_VP_Valutazione_internal As Byte
    ''' <summary>
    ''' A plain String. Null previous evaluation notes are stored as an empty string.
    ''' </summary>
    Private ST_VP_NoteValutazione_internal As String
    ''' <summary>
    ''' Previous first solution type. It can hold SqlGuid.Null, because it comes from an SqlGuid
    ''' parameter.
    ''' </summary>
    Private ST_VP_SIDTipoSoluzione1_internal As SqlGuid
    ''' <summary>
    ''' Filled from a System.Guid, so it is never Null after InviaMessaggi_TicketRiapertura sets it.
    ''' The same holds for the next field.
    ''' </summary>
    Private ST_VP_SIDTipoSoluzione2_internal As SqlGuid
    Private ST_VP_SIDTipoSoluzione3_internal As SqlGuid
    ''' <summary>
    ''' Previous solution notes. Null is preserved because the SqlString argument is copied as it
    ''' is.
    ''' </summary>
    Private ST_VP_NoteSoluzione_internal As SqlString

#End Region

End Class
