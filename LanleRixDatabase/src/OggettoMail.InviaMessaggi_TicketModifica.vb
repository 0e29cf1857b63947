' Queues the notification mails that follow an edit of a support ticket, comparing the ticket as
' it is now stored with the previous values the caller passes in. The ticket key goes into shared
' fields, the current record is loaded, the previous values are copied into matching ST_VP_
' fields, and the linked object of both versions is resolved; later steps read ticket data from
' these fields rather than from the parameters. A generic modification event is then sent to five
' kinds of recipient. Four further events fire only when their own group of fields changed, each
' with its own round of recipients. Every round looks up a template, expands body and subject,
' builds the address list and enqueues one message, recording its outcome in one of twenty-six
' flags that are combined into the Boolean result.
Imports System.String
Imports System.Net.Mail
Imports System.Data.SqlClient
Imports System.Data.SqlTypes


Partial Friend Class OggettoMail
    ''' <summary>
    ''' Returns True unless at least one enqueue call returned False. Rounds skipped because the
    ''' template lookup failed, a template or frame was missing, the relevant fields did not change,
    ''' or no operator is assigned all count as successes. TestoWorkinfo and SwPublic reach the
    ''' rounds only through NascondiNotePrivate, while the ValorePrecedente_ parameters describe the
    ''' ticket before the edit and are compared with the freshly loaded current values.
    ''' </summary>
    Public Function InviaMessaggi_TicketModifica(ByVal SIDTipoChiamata As SqlTypes.SqlGuid, ByVal AnnoRiferimento As SqlTypes.SqlInt16, ByVal NumeroChiamata As SqlTypes.SqlInt32, ByVal ValorePrecedente_StatusChiamata As Database.StatusChiamata, ByVal ValorePrecedente_TipoOggetto As Database.TipoOggettoChiamata, ByVal ValorePrecedente_SIDOggetto As SqlTypes.SqlGuid, ByVal ValorePrecedente_SIDPostazioneContatto As SqlTypes.SqlGuid, ByVal ValorePrecedente_NomeContattoAlternativo As SqlTypes.SqlString, ByVal ValorePrecedente_TelefonoContattoAlternativo As SqlTypes.SqlString, ByVal ValorePrecedente_EMailContattoAlternativo As SqlTypes.SqlString, ByVal ValorePrecedente_IndirizzoContattoAlternativo As SqlTypes.SqlString, ByVal ValorePrecedente_NoteContattoAlternativo As SqlTypes.SqlString, ByVal ValorePrecedente_SIDTipoProblema1 As SqlTypes.SqlGuid, ByVal ValorePrecedente_SIDTipoProblema2 As SqlTypes.SqlGuid, ByVal ValorePrecedente_SIDTipoProblema3 As SqlTypes.SqlGuid, ByVal ValorePrecedente_TitoloProblema As SqlTypes.SqlString, ByVal ValorePrecedente_NoteProblema As SqlTypes.SqlString, ByVal ValorePrecedente_SIDFornitoreSupporto As SqlTypes.SqlGuid, ByVal ValorePrecedente_SIDContratto As SqlTypes.SqlGuid, ByVal ValorePrecedente_SIDPriorità As SqlTypes.SqlGuid, ByVal ValorePrecedente_SIDCopertura As SqlTypes.SqlGuid, ByVal ValorePrecedente_CodiceChiamataEsterna As SqlTypes.SqlString, ByVal ValorePrecedente_DataScadenzaAttività As SqlTypes.SqlDateTime, ByVal ValorePrecedente_PercentualeCompletamento As SqlTypes.SqlByte, ByVal ValorePrecedente_SIDTipoGruppoSupporto1 As SqlTypes.SqlGuid, ByVal ValorePrecedente_SIDTipoGruppoSupporto2 As SqlTypes.SqlGuid, ByVal ValorePrecedente_SIDGruppoSupporto As SqlTypes.SqlGuid, ByVal ValorePrecedente_DataAssegnazioneCorrente As SqlTypes.SqlDateTime, ByVal ValorePrecedente_LoginOperatoreAssegnazioneCorrente As SqlTypes.SqlString, ByVal ValorePrecedente_LoginOperatoreAssegnato As SqlTypes.SqlString, ByVal ValorePrecedente_SIDFlag1 As SqlTypes.SqlGuid, ByVal ValorePrecedente_NoteFlag1 As SqlTypes.SqlString, ByVal ValorePrecedente_SIDFlag2 As SqlTypes.SqlGuid, ByVal ValorePrecedente_NoteFlag2 As SqlTypes.SqlString, ByVal ValorePrecedente_SIDFlag3 As SqlTypes.SqlGuid, ByVal ValorePrecedente_NoteFlag3 As SqlTypes.SqlString, ByVal ValorePrecedente_LoginOperatoreModifica As SqlTypes.SqlString, ByVal ValorePrecedente_DataModifica As SqlTypes.SqlDateTime, ByVal LoginOperatoreModifica As SqlTypes.SqlString, ByVal DataModifica As SqlTypes.SqlDateTime, ByVal TestoWorkinfo As SqlTypes.SqlString, ByVal SwPublic As SqlTypes.SqlBoolean) As Boolean
        'verificato il 2/9/2008
        Dim RisComplessiva As Boolean = False

        ' Both flags are read after each CalcolaTemplateTicketCorrente call; when either is True
        ' that round enqueues nothing and its R flag stays True, so a missing template or frame is
        ' never turned into a False result.
        Dim SwTemplateNonTrovato As Boolean = False
        Dim SwFrameNonTrovato As Boolean = False

        ' SwPriorita is passed to both template expansions and to the enqueue call, so the same
        ' priority value shapes the text and the queued message of a round.
        Dim SwPriorita As Boolean = False
        ' Sa and Sb go into every enqueue call next to SD; in the sharing rounds a non-blank Sa or
        ' Sb alone is enough for a message to be queued.
        Dim Sa As String = ""
        Dim Sb As String = ""

        ' SD is the main recipient list of the current round, as left by the template lookup;
        ' addresses found in this method are put in front of it with a '; ' separator. SDTemp
        ' receives the expanded body.
        Dim SD As String = ""
        Dim SDTemp As String = ""
        ' SS and STitolo are the body and subject templates of the round; SR and SMessaggioInvio
        ' are handed to EspandiTemplate together with each of them.
        Dim SS As String = ""
        Dim STitolo As String = ""
        Dim SR As String = ""
        Dim SMessaggioInvio As String = ""
        Dim SOggettoMail As String = ""

        ' One flag per possible send, twenty-six in all: five for the generic event, five each for
        ' the problem type, supplier/contract and object events, six for the reassignment. Each
        ' starts True, so a round that is skipped or finds no template counts as success; only an
        ' enqueue call that returns False can make the final result False.
        Dim R1 As Boolean = True
        Dim R2 As Boolean = True
        Dim R3 As Boolean = True
        Dim R4 As Boolean = True
        Dim R5 As Boolean = True
        Dim R6 As Boolean = True
        Dim R7 As Boolean = True
        Dim R8 As Boolean = True
        Dim R9 As Boolean = True
        Dim R10 As Boolean = True
        Dim R11 As Boolean = True
        Dim R12 As Boolean = True
        Dim R13 As Boolean = True
        Dim R14 As Boolean = True
        Dim R15 As Boolean = True
        Dim R16 As Boolean = True
        Dim R17 As Boolean = True
        Dim R18 As Boolean = True
        Dim R19 As Boolean = True
        Dim R20 As Boolean = True
        Dim R21 As Boolean = True
        Dim R22 As Boolean = True
        Dim R23 As Boolean = True
        Dim R24 As Boolean = True
        Dim R25 As Boolean = True
        Dim R26 As Boolean = True

        ' Holds the addresses returned by AggiungiCondivisioniChiamataACampoInvio in the sharing
        ' rounds; it is cleared before the first round and overwritten in each sharing round that
        ' finds its template.
        Dim CondivisoCon As String = ""

        '******* preparazione e restituzione dei parametri di ritorno *******
        'viene determinato il valore di ritorno della funzione. In questo caso la funzione deve restituire
        'booleano, che indica se l'inserimento e' stato effettuato o meno

        'qui ci va un insieme di eventi di invio messaggi , quindi lo faccio qui come se fosse una funzione
        'generica
        Dim SwIgnoraCoda As Boolean

        ' Read once, before any round, and passed as the last argument of every enqueue call, so
        ' all messages produced by this edit follow the same queue choice.
        SwIgnoraCoda = InviaMailSubito()
        CondivisoCon = ""
        'carica i dati necessari
        ST_SIDTipoChiamata_internal = SIDTipoChiamata
        ' The ticket key (type, year, number) has to be in the shared fields before
        ' CaricaDatiCorrentiTicketSupporto runs, since that call takes no arguments; the current
        ' values compared in the four change blocks are the ST_ fields read afterwards.
        ST_AnnoRiferimento_internal = AnnoRiferimento
        ST_NumeroChiamata_internal = NumeroChiamata
        ' Loads the current state of the ticket. The change tests below set these current values
        ' against the ST_VP_ copies written just after this call.
        CaricaDatiCorrentiTicketSupporto()
        ' Previous values are stored after the current load, so by the time any template is
        ' computed both versions of the ticket are held in shared fields and can be read by the
        ' template and address helpers.
        ST_VP_TipoOggetto_internal = ValorePrecedente_TipoOggetto
        ST_VP_SIDOggetto_internal = ValorePrecedente_SIDOggetto
        ST_VP_StatusChiamata_internal = ValorePrecedente_StatusChiamata

        STC_VP_SIDPostazioneContatto_internal = ValorePrecedente_SIDPostazioneContatto
        ST_VP_NomeContattoAlternativo_internal = ValorePrecedente_NomeContattoAlternativo
        ST_VP_TelefonoContattoAlternativo_internal = ValorePrecedente_TelefonoContattoAlternativo
        ST_VP_EmailContattoAlternativo_internal = ValorePrecedente_EMailContattoAlternativo
        ST_VP_IndirizzoContattoAlternativo_internal = ValorePrecedente_IndirizzoContattoAlternativo
        ST_VP_NoteContattoAlternativo_internal = ValorePrecedente_NoteContattoAlternativo

        ST_VP_SIDTipoProblema1_internal = ValorePrecedente_SIDTipoProblema1
        ST_VP_SIDTipoProblema2_internal = ValorePrecedente_SIDTipoProblema2
        ST_VP_SIDTipoProblema3_internal = ValorePrecedente_SIDTipoProblema3

        ST_VP_TitoloProblema_internal = ValorePrecedente_TitoloProblema
        ST_VP_NoteProblema_internal = ValorePrecedente_NoteProblema

        ST_VP_SIDFornitoreSupporto_internal = ValorePrecedente_SIDFornitoreSupporto

        ST_VP_SIDContratto_internal = ValorePrecedente_SIDContratto
        ST_VP_SIDPriorità_internal = ValorePrecedente_SIDPriorità

        ST_VP_SIDCopertura_internal = ValorePrecedente_SIDCopertura
        ST_VP_CodiceChiamataEsterna_internal = ValorePrecedente_CodiceChiamataEsterna

        ST_VP_DataScadenzaAttività_internal = ValorePrecedente_DataScadenzaAttività
        ' CByte converts the SqlByte to a plain Byte; a Null SqlByte cannot be converted this way
        ' and raises SqlNullValueException, so the previous completion percentage has to carry a
        ' value.
        ST_VP_PercentualeCompletamento_internal = CByte(ValorePrecedente_PercentualeCompletamento)


        ST_VP_SIDTipoGruppoSupporto1_internal = ValorePrecedente_SIDTipoGruppoSupporto1
        ST_VP_SIDTipoGruppoSupporto2_internal = ValorePrecedente_SIDTipoGruppoSupporto2
        ST_VP_SIDGruppoSupporto_internal = ValorePrecedente_SIDGruppoSupporto
        ST_VP_DataAssegnazioneCorrente_internal = ValorePrecedente_DataAssegnazioneCorrente
        ST_VP_LoginOperatoreAssegnazioneCorrente_internal = ValorePrecedente_LoginOperatoreAssegnazioneCorrente
        ST_VP_LoginOperatoreAssegnato_internal = ValorePrecedente_LoginOperatoreAssegnato

        ST_VP_SIDFlag1_internal = ValorePrecedente_SIDFlag1
        ST_VP_NoteFlag1_internal = ValorePrecedente_NoteFlag1
        ST_VP_SIDFlag2_internal = ValorePrecedente_SIDFlag2
        ST_VP_NoteFlag2_internal = ValorePrecedente_NoteFlag2
        ST_VP_SIDFlag3_internal = ValorePrecedente_SIDFlag3
        ST_VP_NoteFlag3_internal = ValorePrecedente_NoteFlag3

        ST_VP_LoginOperatoreModifica_internal = ValorePrecedente_LoginOperatoreModifica
        ST_VP_DataModifica_internal = ValorePrecedente_DataModifica

        'carica il singolo oggetto collegato principale della chiamata
        Select Case ST_TipoOggetto_internal
            ' For a hardware object the ID is stored and the hardware data are loaded; for a
            ' workstation or an enterprise service only the ID is stored. Any other object type
            ' leaves these fields as they were.
            Case Database.TipoOggettoChiamata.OGGETTO_HARDWARE
                HO_SIDHardware_internal = ST_SIDOggetto_internal
                CaricaDatiOggettoHardware()
            Case Database.TipoOggettoChiamata.POSTAZIONE
                WS_SIDPostazione_internal = ST_SIDOggetto_internal
            Case Database.TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                ES_SIDServizioEnterprise_internal = ST_SIDOggetto_internal
        End Select
        'carica i dati precedenti per i vari tipi di oggetto
        Select Case ST_VP_TipoOggetto_internal
            ' Same resolution for the object the ticket pointed to before the edit, driven by the
            ' previous object type, so the old and the new object are both available in shared
            ' fields.
            Case Database.TipoOggettoChiamata.OGGETTO_HARDWARE
                HO_VP_SIDHardware_internal = ST_VP_SIDOggetto_internal
                CaricaDatiOggettoHardware_ValoriPrecedenti()
            Case Database.TipoOggettoChiamata.POSTAZIONE
                WS_VP_SIDPostazione_internal = ST_VP_SIDOggetto_internal
            Case Database.TipoOggettoChiamata.SERVIZIO_ENTERPRISE
                ES_VP_SIDServizioEnterprise_internal = ST_VP_SIDOggetto_internal
        End Select

        'elabora tutti gli invii
        'invio il cambiamento
        'questi invii devono valutare eventualmente anche le condivisioni
        Dim TestoEvento As MailTipoEvento = MailTipoEvento.TICKET_MODIFICA
        ' The generic event is sent first, to all five recipient kinds, whatever changed. The
        ' custom round comes first: SD, Sa and Sb are used exactly as the template lookup leaves
        ' them, with nothing prepended.
        Dim TipoInvio As MailTipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO

        ' Called before each template lookup with the TipoInvio about to be used, so whatever it
        ' does with TestoWorkinfo and SwPublic is tied to that recipient kind rather than done
        ' once for the whole edit.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)

        ' A False return here, or a missing template or frame, leaves R1 True. The lookup receives
        ' the current object type ST_TipoOggetto; every round in this method passes the current
        ' type, never the previous one, even when the object changed.
        If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
            If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                ' Body and subject are expanded separately, from SS and STitolo, with the same SR,
                ' SMessaggioInvio and SwPriorita.
                SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)


                ' GUID_NULLO is passed as the first argument of every enqueue call in this method.
                R1 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
            Else
                ' Template or frame not found: nothing is queued for this kind and the round still
                ' counts as successful.
                R1 = True
            End If
        Else
            R1 = True
        End If

        ' User round: the SD returned by the template is extended with the alternative contact
        ' email and with the address of the contact workstation.
        TipoInvio = MailTipoInvio.INVIO_A_UTENTE

        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)

        If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
            If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)
                ' Only a non-blank alternative email is added, trimmed. Example: SD "A" with
                ' alternative email " B " becomes "B; A"; with SD empty it becomes "B; ", ending
                ' in the separator.
                If ST_EmailContattoAlternativo.Trim <> "" Then
                    'in questo caso devo aggiungere al campo SD la variabile FIELD_EMAILCONTATTO_ALTERNATIVO
                    SD = ST_EmailContattoAlternativo.Trim & "; " & SD
                End If
                ' Runs after the alternative email, so the workstation contact ends up first:
                ' continuing the example, contact address "C" gives "C; B; A".
                If STC_SIDPostazioneContatto <> GUID_NULLO Then
                    'questa parte va gestita in modo diverso in quanto in questo
                    'caso devo andare a recuperare l'indirizzo della persona contatto
                    SD = EspandiIndirizzoTOPostazioneContatto(GB_SIDOrganizzazione, STC_SIDPostazioneContatto) & "; " & SD
                End If
                ' R2 takes the enqueue result directly, so a False here is enough to make the
                ' whole function return False.
                R2 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
            Else
                R2 = True
            End If
        Else
            R2 = True
        End If

        ' Group round: the address built from the current group type IDs and group ID is put in
        ' front of SD.
        TipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO

        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)

        If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
            If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)
                ' The group address is prepended without checking it for blanks; an empty helper
                ' result with SD "A" gives "; A".
                SD = EspandiIndirizzoTOGruppoSupporto(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto) & "; " & SD
                R3 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
            Else
                R3 = True
            End If
        Else
            R3 = True
        End If

        ' Operator round for the generic event.
        TipoInvio = MailTipoInvio.INVIO_A_OPERATORE

        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)

        ' An assignment date equal to DATA_DUMMY is treated as no current assignment and skips the
        ' round, leaving R4 True; NascondiNotePrivate has already been called for the operator
        ' kind even when the round is skipped.
        If ST_DataAssegnazioneCorrente <> DATA_DUMMY Then
            If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
                If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                    SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                    SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)
                    ' The operator address is built from the current group IDs together with the
                    ' assigned login, not from the login alone.
                    SD = EspandiIndirizzoTOOperatore(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto, ST_LoginOperatoreAssegnato) & "; " & SD
                    R4 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
                Else
                    R4 = True
                End If
            Else
                R4 = True
            End If
        Else
            R4 = True
        End If


        ' Sharing round: the people the ticket is shared with are added to whatever SD the
        ' template returned.
        TipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE

        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)

        If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
            If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)
                ' Shares are looked up only after the template was found; a blank result leaves SD
                ' untouched instead of adding a bare separator.
                CondivisoCon = AggiungiCondivisioniChiamataACampoInvio()
                If CondivisoCon.Trim <> "" Then
                    SD = CondivisoCon & "; " & SD
                End If
                ' Unlike the other rounds, a message is queued only if SD, Sa or Sb still holds
                ' something after trimming; with all three empty R5 stays True and nothing is
                ' sent.
                If SD.Trim <> "" Or Sa.Trim <> "" Or Sb.Trim <> "" Then
                    R5 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
                Else
                    R5 = True
                End If
            Else
                R5 = True
            End If
        Else
            R5 = True
        End If

        'EVENTO: TICKET_MODIFICA_TIPO_PROBLEMA
        TestoEvento = MailTipoEvento.TICKET_MODIFICA_TIPO_PROBLEMA
        ' TestoEvento is switched before the test, so it already names this event even when no
        ' problem type changed. A difference in any of the three problem type IDs runs five rounds
        ' in the same order and with the same address rules as the generic event; otherwise R6 to
        ' R10 stay True.
        If ST_SIDTipoProblema1 <> ST_VP_SIDTipoProblema1 Or ST_SIDTipoProblema2 <> ST_VP_SIDTipoProblema2 Or ST_SIDTipoProblema3 <> ST_VP_SIDTipoProblema3 Then

            TipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO
            NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
            ' The template lookup uses the problem type event, so a separate template set can be
            ' configured for it; without a template the round is silently skipped.
            If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
                If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                    SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                    SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)
                    ' Custom round of the problem type event; recipients come only from the
                    ' template.
                    R6 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
                Else
                    R6 = True
                End If
            Else
                R6 = True
            End If

            TipoInvio = MailTipoInvio.INVIO_A_UTENTE
            NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
            If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
                If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                    SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                    SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)
                    ' The same alternative email and workstation contact are prepended as in the
                    ' generic user round, in the same order.
                    If ST_EmailContattoAlternativo.Trim <> "" Then
                        'in questo caso devo aggiungere al campo SD la variabile FIELD_EMAILCONTATTO_ALTERNATIVO
                        SD = ST_EmailContattoAlternativo.Trim & "; " & SD
                    End If
                    If STC_SIDPostazioneContatto <> GUID_NULLO Then
                        'questa parte va gestita in modo diverso in quanto in questo
                        'caso devo andare a recuperare l'indirizzo della persona contatto
                        SD = EspandiIndirizzoTOPostazioneContatto(GB_SIDOrganizzazione, STC_SIDPostazioneContatto) & "; " & SD
                    End If
                    ' Result of the user round for the problem type event.
                    R7 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
                Else
                    R7 = True
                End If
            Else
                R7 = True
            End If


            TipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
            NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
            If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
                If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                    SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                    SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)
                    ' Current group address, not the previous one: this event does not notify the
                    ' group the ticket had before.
                    SD = EspandiIndirizzoTOGruppoSupporto(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto) & "; " & SD
                    R8 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
                Else
                    R8 = True
                End If
            Else
                R8 = True
            End If

            TipoInvio = MailTipoInvio.INVIO_A_OPERATORE
            NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
            ' Operator round gated on the current assignment date, as in the generic event;
            ' without an assignment R9 stays True.
            If ST_DataAssegnazioneCorrente <> DATA_DUMMY Then
                If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
                    If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                        SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                        SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)
                        ' Same address construction as the generic operator round, from current
                        ' group IDs and assigned login.
                        SD = EspandiIndirizzoTOOperatore(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto, ST_LoginOperatoreAssegnato) & "; " & SD
                        R9 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
                    Else
                        R9 = True
                    End If
                Else
                    R9 = True
                End If
            Else
                R9 = True
            End If


            TipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
            NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
            If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
                If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                    SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                    SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)
                    ' A fresh share lookup is done for this round rather than reusing the
                    ' CondivisoCon value from the generic event.
                    CondivisoCon = AggiungiCondivisioniChiamataACampoInvio()
                    If CondivisoCon.Trim <> "" Then
                        SD = CondivisoCon & "; " & SD
                    End If
                    ' Same non-empty test as the generic sharing round, so a sharing template with
                    ' no recipients and no shares queues nothing.
                    If SD.Trim <> "" Or Sa.Trim <> "" Or Sb.Trim <> "" Then
                        R10 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
                    Else
                        R10 = True
                    End If
                Else
                    R10 = True
                End If
            Else
                R10 = True
            End If
        End If

        'EVENTO: TICKET_MODIFICA_FORNITORE_O_CONTRATTO
        TestoEvento = MailTipoEvento.TICKET_MODIFICA_FORNITORE_O_CONTRATTO

        ' Priority is tested together with supplier, contract and coverage, so a change of
        ' priority alone is enough to send this event. With none of the four IDs changed, R11 to
        ' R15 stay True.
        If ST_SIDFornitoreSupporto <> ST_VP_SIDFornitoreSupporto Or ST_SIDContratto <> ST_VP_SIDContratto Or ST_SIDCopertura <> ST_VP_SIDCopertura Or ST_SIDPriorità <> ST_VP_SIDPriorità Then

            TipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO
            NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
            If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
                If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                    SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                    SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)

                    ' Custom round of the supplier/contract event.
                    R11 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
                Else
                    R11 = True
                End If
            Else
                R11 = True
            End If


            TipoInvio = MailTipoInvio.INVIO_A_UTENTE
            NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
            If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
                If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                    SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                    SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)
                    ' User round of this event; as elsewhere, the workstation contact is placed
                    ' before the alternative email.
                    If ST_EmailContattoAlternativo.Trim <> "" Then
                        'in questo caso devo aggiungere al campo SD la variabile FIELD_EMAILCONTATTO_ALTERNATIVO
                        SD = ST_EmailContattoAlternativo.Trim & "; " & SD
                    End If
                    If STC_SIDPostazioneContatto <> GUID_NULLO Then
                        'questa parte va gestita in modo diverso in quanto in questo
                        'caso devo andare a recuperare l'indirizzo della persona contatto
                        SD = EspandiIndirizzoTOPostazioneContatto(GB_SIDOrganizzazione, STC_SIDPostazioneContatto) & "; " & SD
                    End If
                    R12 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
                Else
                    R12 = True
                End If
            Else
                R12 = True
            End If


            TipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
            NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
            If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
                If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                    SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                    SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)
                    ' Group round of this event, addressed to the current group.
                    SD = EspandiIndirizzoTOGruppoSupporto(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto) & "; " & SD
                    R13 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
                Else
                    R13 = True
                End If
            Else
                R13 = True
            End If

            TipoInvio = MailTipoInvio.INVIO_A_OPERATORE
            NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
            ' Skipped without a current assignment date, leaving R14 True.
            If ST_DataAssegnazioneCorrente <> DATA_DUMMY Then
                If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
                    If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                        SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                        SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)
                        ' Current operator; the previous operator is notified only by the
                        ' reassignment event further down.
                        SD = EspandiIndirizzoTOOperatore(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto, ST_LoginOperatoreAssegnato) & "; " & SD
                        R14 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
                    Else
                        R14 = True
                    End If
                Else
                    R14 = True
                End If
            Else
                R14 = True
            End If

            TipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
            NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
            If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
                If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                    SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                    SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)
                    ' Share lookup and non-empty test as in the other sharing rounds.
                    CondivisoCon = AggiungiCondivisioniChiamataACampoInvio()
                    If CondivisoCon.Trim <> "" Then
                        SD = CondivisoCon & "; " & SD
                    End If
                    If SD.Trim <> "" Or Sa.Trim <> "" Or Sb.Trim <> "" Then
                        ' R15 is the last flag of the supplier/contract event.
                        R15 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
                    Else
                        R15 = True
                    End If
                Else
                    R15 = True
                End If
            Else
                R15 = True
            End If
        End If

        'EVENTO: TICKET_MODIFICA_OGGETTO
        TestoEvento = MailTipoEvento.TICKET_MODIFICA_OGGETTO
        ' Only the object ID is compared; a change of object type that keeps the same ID does not
        ' trigger this event, and the lookup still uses the current ST_TipoOggetto.
        If ST_SIDOggetto <> ST_VP_SIDOggetto Then

            TipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO
            NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
            If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
                If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                    SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                    SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)

                    ' Custom round of the object change event.
                    R16 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
                Else
                    R16 = True
                End If
            Else
                R16 = True
            End If

            TipoInvio = MailTipoInvio.INVIO_A_UTENTE
            NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
            If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
                If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                    SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                    SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)
                    If ST_EmailContattoAlternativo.Trim <> "" Then
                        'in questo caso devo aggiungere al campo SD la variabile FIELD_EMAILCONTATTO_ALTERNATIVO
                        SD = ST_EmailContattoAlternativo.Trim & "; " & SD
                    End If
                    ' Workstation contact prepended as in the other user rounds.
                    If STC_SIDPostazioneContatto <> GUID_NULLO Then
                        'questa parte va gestita in modo diverso in quanto in questo
                        'caso devo andare a recuperare l'indirizzo della persona contatto
                        SD = EspandiIndirizzoTOPostazioneContatto(GB_SIDOrganizzazione, STC_SIDPostazioneContatto) & "; " & SD
                    End If
                    R17 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
                Else
                    R17 = True
                End If
            Else
                R17 = True
            End If


            TipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
            NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
            If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
                If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                    SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                    SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)
                    ' Group round of the object change event, addressed to the current group.
                    SD = EspandiIndirizzoTOGruppoSupporto(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto) & "; " & SD
                    R18 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
                Else
                    R18 = True
                End If
            Else
                R18 = True
            End If

            ' Here the assignment test encloses the TipoInvio change, so without an assignment
            ' NascondiNotePrivate is not called for the operator kind in this event, unlike the
            ' other three events; R19 stays True in that case.
            If ST_DataAssegnazioneCorrente <> DATA_DUMMY Then
                TipoInvio = MailTipoInvio.INVIO_A_OPERATORE
                NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
                If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
                    If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                        SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                        SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)
                        ' Operator address from current group IDs and assigned login.
                        SD = EspandiIndirizzoTOOperatore(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto, ST_LoginOperatoreAssegnato) & "; " & SD
                        R19 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
                    Else
                        R19 = True
                    End If
                Else
                    R19 = True
                End If
            Else
                R19 = True
            End If


            TipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
            NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
            If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
                If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                    SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                    SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)
                    ' Shares looked up again for this event, then the same emptiness test decides
                    ' whether R20 can change.
                    CondivisoCon = AggiungiCondivisioniChiamataACampoInvio()
                    If CondivisoCon.Trim <> "" Then
                        SD = CondivisoCon & "; " & SD
                    End If
                    If SD.Trim <> "" Or Sa.Trim <> "" Or Sb.Trim <> "" Then
                        R20 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
                    Else
                        R20 = True
                    End If
                Else
                    R20 = True
                End If
            Else
                R20 = True
            End If
        End If

        'EVENTO: TICKET_RIASSEGNAZIONE_A_GRUPPO_SUPPORTO
        TestoEvento = MailTipoEvento.TICKET_RIASSEGNAZIONE_A_GRUPPO_SUPPORTO
        ' A change of either group type or of the group ID counts as a reassignment. This event
        ' runs six rounds, adding notices to the previous group and the previous operator; without
        ' a change R21 to R26 stay True.
        If ST_SIDTipoGruppoSupporto1 <> ST_VP_SIDTipoGruppoSupporto1 Or ST_SIDTipoGruppoSupporto2 <> ST_VP_SIDTipoGruppoSupporto2 Or ST_SIDGruppoSupporto <> ST_VP_SIDGruppoSupporto Then

            TipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO
            NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
            If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
                If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                    SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                    SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)

                    ' Custom round of the reassignment event.
                    R21 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
                Else
                    R21 = True
                End If
            Else
                R21 = True
            End If

            TipoInvio = MailTipoInvio.INVIO_A_UTENTE
            NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
            If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
                If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                    SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                    SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)
                    If ST_EmailContattoAlternativo.Trim <> "" Then
                        'in questo caso devo aggiungere al campo SD la variabile FIELD_EMAILCONTATTO_ALTERNATIVO
                        SD = ST_EmailContattoAlternativo.Trim & "; " & SD
                    End If
                    If STC_SIDPostazioneContatto <> GUID_NULLO Then
                        'questa parte va gestita in modo diverso in quanto in questo
                        'caso devo andare a recuperare l'indirizzo della persona contatto
                        SD = EspandiIndirizzoTOPostazioneContatto(GB_SIDOrganizzazione, STC_SIDPostazioneContatto) & "; " & SD
                    End If
                    ' User round of the reassignment event, with the same contact handling as
                    ' before.
                    R22 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
                Else
                    R22 = True
                End If
            Else
                R22 = True
            End If

            TipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
            NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
            If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
                If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                    SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                    SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)
                    ' New group: addresses come from the current group fields.
                    SD = EspandiIndirizzoTOGruppoSupporto(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto) & "; " & SD
                    R23 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
                Else
                    R23 = True
                End If
            Else
                R23 = True
            End If


            ' Previous group round: the address is built from the ST_VP_ group IDs stored from the
            ' parameters, so the group that held the ticket before the edit is notified.
            TipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO_PRECEDENTE
            NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
            If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
                If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                    SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                    SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)
                    SD = EspandiIndirizzoTOGruppoSupporto(GB_SIDOrganizzazione, ST_VP_SIDTipoGruppoSupporto1, ST_VP_SIDTipoGruppoSupporto2, ST_VP_SIDGruppoSupporto) & "; " & SD
                    R24 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
                Else
                    R24 = True
                End If
            Else
                R24 = True
            End If


            TipoInvio = MailTipoInvio.INVIO_A_OPERATORE_PRECEDENTE
            NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
            ' Gated on the previous assignment date rather than the current one, and addressed
            ' from the previous group IDs and previous assigned login; if the ticket had no
            ' assignment before, R25 stays True.
            If ST_VP_DataAssegnazioneCorrente <> DATA_DUMMY Then
                If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
                    If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                        SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                        SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)
                        SD = EspandiIndirizzoTOOperatore(GB_SIDOrganizzazione, ST_VP_SIDTipoGruppoSupporto1, ST_VP_SIDTipoGruppoSupporto2, ST_VP_SIDGruppoSupporto, ST_VP_LoginOperatoreAssegnato) & "; " & SD
                        R25 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
                    Else
                        R25 = True
                    End If
                Else
                    R25 = True
                End If
            Else
                R25 = True
            End If


            ' Sharing round of the reassignment event; the current shares are used, not shares
            ' from before the edit.
            TipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
            NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
            If CalcolaTemplateTicketCorrente(TestoEvento, ST_TipoOggetto, TipoInvio, SwTemplateNonTrovato, SwFrameNonTrovato, SwPriorita, SD, Sa, Sb, SS, STitolo, SR, SMessaggioInvio) Then
                If SwTemplateNonTrovato = False And SwFrameNonTrovato = False Then
                    SDTemp = EspandiTemplate(SS, SR, SMessaggioInvio, SwPriorita)
                    SOggettoMail = EspandiTemplate(STitolo, SR, SMessaggioInvio, SwPriorita)
                    CondivisoCon = AggiungiCondivisioniChiamataACampoInvio()
                    If CondivisoCon.Trim <> "" Then
                        SD = CondivisoCon & "; " & SD
                    End If
                    If SD.Trim <> "" Or Sa.Trim <> "" Or Sb.Trim <> "" Then
                        ' R26 is the last of the twenty-six flags.
                        R26 = Esegui_SPMailAggiungiMessaggioACodaInUscita(GUID_NULLO, SD, Sa, Sb, SDTemp, SOggettoMail, SwPriorita, SwIgnoraCoda)
                    Else
                        R26 = True
                    End If
                Else
                    R26 = True
                End If
            Else
                R26 = True
            End If
        End If


        ' And evaluates every flag; a single False enqueue result makes the function return False.
        ' This test comes after all rounds have run, so a failing round does not stop the later
        ' rounds from queueing their messages.
        If R1 = True And R2 = True And R3 = True And R4 = True And R5 = True And R6 = True And R7 = True And R8 = True And R9 = True And R10 = True And R11 = True And R12 = True And R13 = True And R14 = True And R15 = True And R16 = True And R17 = True And R18 = True And R19 = True And R20 = True And R21 = True And R22 = True And R23 = True And R24 = True And R25 = True And R26 = True Then
            RisComplessiva = True
        Else
            RisComplessiva = False
        End If

        ' Callers receive only the combined outcome; which round failed is not reported.
        Return RisComplessiva

    End Function


End Class
