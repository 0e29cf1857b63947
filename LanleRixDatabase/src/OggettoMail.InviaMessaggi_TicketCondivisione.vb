' Queues the notification mails for three ticket events on a support call: a share added, a share
' removed, and an accessory service added. Each public function stores the call key (type, year,
' number) and the event details in instance fields, then runs the loaders. It then runs the same
' five steps in a fixed order: custom send, the call's contact, the support group, the assigned
' operator, and the people the call is shared with. Each step hides private notes for its
' recipient type and asks CalcolaTemplateTicketCorrente for templates and addresses. It expands
' subject and body with EspandiTemplate, prepends step-specific recipients and hands the mail to
' Esegui_SPMailAggiungiMessaggioACodaInUscita. A function returns False only when at least one of
' those enqueue calls returned False.
Imports LanleRix.Database.AAA_Funzioni_Visual_Basic

Partial Friend Class OggettoMail

    ''' <summary>
    ''' Login of the operator who added or removed a share. Both share functions write it before the
    ''' loaders run. The accessory-service function does not set it, so it keeps whatever a share
    ''' function last stored on this instance.
    ''' </summary>
    Private ST_UltimaCondivisioneInseritaORimossaLoginOperatore_internal As SqlTypes.SqlString
    ''' <summary>
    ''' Identifier of the accessory service just added. Only
    ''' InviaMessaggi_TicketInserimentoServizioAccessorio writes it in this file, and it does so
    ''' before any data is loaded.
    ''' </summary>
    Private ST_UltimoServizioAccessorioInseritoORimossoSIDServizio_internal As SqlTypes.SqlGuid
    ''' <summary>
    ''' Description of that accessory service. It is not assigned directly here: it is handed to
    ''' CaricaDatiServizioAccessorio together with the organization and the service identifier,
    ''' right after the ticket data is loaded.
    ''' </summary>
    Private ST_UltimoServizioAccessorioInseritoORimossoDescrizioneServizio_internal As SqlTypes.SqlString
    ''' <summary>
    ''' Login of the operator who added the accessory service. It is stored together with the
    ''' service identifier, before the loaders run.
    ''' </summary>
    Private ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_internal As SqlTypes.SqlString
    ''' <summary>
    ''' Workstation identifier of the last share, written by both share functions.
    ''' CaricaDatiUltimaPostazioneCondivisaTicketSupporto takes no arguments, so this assignment
    ''' must stay ahead of that call.
    ''' </summary>
    Private STS_SIDPostazioneUltimaCondivisione_internal As SqlTypes.SqlGuid

#Region " Messaggi di Ticket Supporto "
    ''' <summary>
    ''' Queues the mails for a share added to a call. The caller passes the call key, the
    ''' workstation now sharing the call, the login of the operator who added it, the worklog text
    ''' and whether that text is public. The result is the And of five step flags. Each flag starts
    ''' True and is set True again when its step is skipped, so the function returns True even when
    ''' no template matched at all.
    ''' </summary>
    Public Function InviaMessaggi_TicketInserimentoCondivisione(ByVal SIDTipoChiamata As SqlTypes.SqlGuid, ByVal AnnoRiferimento As SqlTypes.SqlInt16, ByVal NumeroChiamata As SqlTypes.SqlInt32, ByVal SIDPostazioneUltimaCondivisione As SqlTypes.SqlGuid, ByVal LoginOperatoreInserimentoCondivisione As String, ByVal TestoWorkinfo As SqlTypes.SqlString, ByVal SwPublic As SqlTypes.SqlBoolean) As Boolean

        Dim SwMessaggiInviati As Boolean = False
        ' The locals from here to the message strings are shared by all five steps and are never
        ' cleared between them. Each step passes them to CalcolaTemplateTicketCorrente and then
        ' reads the flags, addresses, templates, support group and operator login from them, so
        ' that call must come before any of them is used.
        Dim ValoriDebug_PostataLoginPseudonimo_Utente As Boolean = False
        Dim ValoriDebug_NessunMessaggioSelezionato As Boolean = False
        Dim ValoriDebug_SwHTML As Boolean = False
        Dim ValoriDebug_Destinatari As String = ""
        Dim ValoriDebug_Mittente As String = ""
        Dim ValoriDebug_CCND As String = ""
        Dim ValoriDebug_Template_OggettoMessaggio As String = ""
        Dim ValoriDebug_Template_TestoMessaggio As String = ""
        Dim ValoriDebug_SIDGruppoSupporto As String = ""
        Dim ValoriDebug_LoginOperatore As String = ""
        Dim ValoriDebug_OggettoMessaggio As String = ""
        Dim ValoriDebug_TestoMessaggio As String = ""
        ' One success flag per step, in step order: custom send, contact, support group, operator,
        ' shared people. Only a False returned by the enqueue call can turn one of them False.
        Dim SwEsecuzioneMessaggioOGGETTOOK As Boolean = True
        Dim SwEsecuzioneMessaggioTESTOOK As Boolean = True
        Dim SwEsecuzioneMessaggioCCNTOOK As Boolean = True
        Dim SwEsecuzioneMessaggioOPERATOREOK As Boolean = True
        Dim SwEsecuzioneMessaggioREFERENTEOK As Boolean = True
        ' Event type passed to every CalcolaTemplateTicketCorrente call in this function. The
        ' removal function runs the same steps but passes TICKET_RIMOZIONE_CONDIVISIONE instead.
        Dim TipoEvento As MailTipoEvento = MailTipoEvento.TICKET_INSERIMENTO_CONDIVISIONE
        Dim ValoriDebug_CondivisioniChiamataCompatte As String
        ' Read once, so all five enqueue calls in this run use the same send-now choice, even if
        ' InviaMailSubito changes while the steps are running.
        Dim SwInviaMailSubito As Boolean = Me.InviaMailSubito
        ValoriDebug_CondivisioniChiamataCompatte = ""

        ' The call key and share details go into instance fields first.
        ' CaricaDatiCorrentiTicketSupporto and CaricaDatiUltimaPostazioneCondivisaTicketSupporto
        ' take no arguments, so instance state such as these fields is all they have to go on.
        ST_SIDTipoChiamata_internal = SIDTipoChiamata
        ST_AnnoRiferimento_internal = AnnoRiferimento
        ST_NumeroChiamata_internal = NumeroChiamata
        ST_UltimaCondivisioneInseritaORimossaLoginOperatore_internal = LoginOperatoreInserimentoCondivisione
        STS_SIDPostazioneUltimaCondivisione_internal = SIDPostazioneUltimaCondivisione

        'carichiamo tutti i dati che possono servire per i ntip
        'servono sia per l'eventuale mail iniziale sia per quella finale
        CaricaDatiCorrentiTicketSupporto()
        ' Both loaders run once, before the first step. The steps later read instance values that
        ' this function never sets itself: ST_EmailContattoAlternativo, STC_SIDPostazioneContatto,
        ' the support group identifiers and ST_LoginOperatoreAssegnato. Any refresh of those
        ' values has to happen here.
        CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

        'rimuoviamo dal testo le note private,personali, o interne
        'INVIO_PERSONALIZZATO vuol dire che questo e l'unico step che deve essere eseguito in quanto non si ha capito il tipo di allarme,
        '                     lo deve configurare l'utente, è un tipo di invio di default
        Dim TipoInvio As MailTipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO
        ' Called anew in each step with that step's TipoInvio, so note hiding can differ by
        ' recipient type. In every step of this file it runs before CalcolaTemplateTicketCorrente
        ' for the same TipoInvio.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        ' If this returns False, the step is skipped and counted as success. In the custom step
        ' the addresses go to the queue exactly as the template lookup returned them, with nothing
        ' prepended.
        If CalcolaTemplateTicketCorrente(TipoEvento, ST_TipoOggetto, TipoInvio, ValoriDebug_PostataLoginPseudonimo_Utente, ValoriDebug_NessunMessaggioSelezionato, ValoriDebug_SwHTML, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_Template_OggettoMessaggio, ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore) Then
            ' Mail is built only when both flags are False. If either
            ' ValoriDebug_PostataLoginPseudonimo_Utente or ValoriDebug_NessunMessaggioSelezionato
            ' is True, the step is skipped and not treated as a failure.
            If ValoriDebug_PostataLoginPseudonimo_Utente = False And ValoriDebug_NessunMessaggioSelezionato = False Then
                '08-08-2011
                'aggiorno le variabili
                ValoriDebug_OggettoMessaggio = EspandiTemplate(ValoriDebug_Template_OggettoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)
                ' Subject and body are expanded with the same support group, operator login and
                ' HTML flag, so both parts of one mail agree on format and values.
                ValoriDebug_TestoMessaggio = EspandiTemplate(ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)
                ' The enqueue result becomes this step's flag. A False here does not stop the
                ' later steps; they still run, and the failure only shows in the final And.
                SwEsecuzioneMessaggioOGGETTOOK = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_OggettoMessaggio, ValoriDebug_TestoMessaggio, ValoriDebug_SwHTML, SwInviaMailSubito)
            Else
                SwEsecuzioneMessaggioOGGETTOOK = True
            End If
        Else
            SwEsecuzioneMessaggioOGGETTOOK = True
        End If

        'INVIO_A_UTENTE vuol dire che questo step gestisce l'invio al referente della chiamata
        'la valorizzazione del mittente viene fatta esclusivamente a valle del calcolo effettuato
        'dalla funzione EspandiTemplate tramite il XX XX XX XX tag (erede da pregresso)
        '
        '10-03-2011
        'se e' impostato un indirizzo email alternativo destinatario della chiamata 
        'ed e' stata spuntata la casella di "invia una copia della mail anche all'indirizzo alternativo" lo mettiamo in copia nascosta nella email alla postazione contatto
        TipoInvio = MailTipoInvio.INVIO_A_UTENTE
        ' Contact step. The alternative contact address is prepended first and the contact
        ' workstation second, so in the finished list the workstation comes first, then the
        ' alternative address, then the template addresses.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If CalcolaTemplateTicketCorrente(TipoEvento, ST_TipoOggetto, TipoInvio, ValoriDebug_PostataLoginPseudonimo_Utente, ValoriDebug_NessunMessaggioSelezionato, ValoriDebug_SwHTML, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_Template_OggettoMessaggio, ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore) Then
            If ValoriDebug_PostataLoginPseudonimo_Utente = False And ValoriDebug_NessunMessaggioSelezionato = False Then
                '08-08-2011
                'aggiorno le variabili
                ValoriDebug_OggettoMessaggio = EspandiTemplate(ValoriDebug_Template_OggettoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)
                ValoriDebug_TestoMessaggio = EspandiTemplate(ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)

                ' Trace: with ST_EmailContattoAlternativo " ALT " and template addresses "T", this
                ' gives "ALT; T". If a contact workstation expanding to "W" is also set, the next
                ' assignment gives "W; ALT; T". A blank alternative address leaves the list
                ' unchanged.
                If Me.ST_EmailContattoAlternativo.Trim <> "" Then ValoriDebug_Destinatari = Me.ST_EmailContattoAlternativo.Trim & "; " & ValoriDebug_Destinatari
                'il referente puo' non essere stato caricato in fase di inserimento della chiamata
                'quindi e' necessario espandere la descrizione della postazione referente solo in questo caso
                If Me.STC_SIDPostazioneContatto <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                    'espandiamo qui perchè in invia_a_domanda non possiamo specificare gruppi scritti per esteso
                    'nel campo mittente. Questo è un workaround.
                    ValoriDebug_Destinatari = EspandiIndirizzoTOPostazioneContatto(Me.GB_SIDOrganizzazione, Me.STC_SIDPostazioneContatto) & "; " & ValoriDebug_Destinatari
                End If
                ' The workstation expansion is added only when STC_SIDPostazioneContatto differs
                ' from GUID_NULLO. Otherwise the queued list holds just the optional alternative
                ' address and the template addresses.
                SwEsecuzioneMessaggioTESTOOK = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_OggettoMessaggio, ValoriDebug_TestoMessaggio, ValoriDebug_SwHTML, SwInviaMailSubito)
            Else
                ' Template found, but a skip flag was set: no mail for the contact, and the step
                ' still counts as success.
                SwEsecuzioneMessaggioTESTOOK = True
            End If
        Else
            SwEsecuzioneMessaggioTESTOOK = True
        End If

        'INVIO_A_GRUPPO_SUPPORTO vuol dire che questo step gestisce l'invio del telegramma a una o piu persone di un gruppo di supporto tecnico
        TipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
        ' Support-group step. Unlike the contact step, its prepend is unconditional once a mail is
        ' to be built.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If CalcolaTemplateTicketCorrente(TipoEvento, ST_TipoOggetto, TipoInvio, ValoriDebug_PostataLoginPseudonimo_Utente, ValoriDebug_NessunMessaggioSelezionato, ValoriDebug_SwHTML, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_Template_OggettoMessaggio, ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore) Then
            If ValoriDebug_PostataLoginPseudonimo_Utente = False And ValoriDebug_NessunMessaggioSelezionato = False Then
                '08-08-2011
                'aggiorno le variabili
                ValoriDebug_OggettoMessaggio = EspandiTemplate(ValoriDebug_Template_OggettoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)
                ValoriDebug_TestoMessaggio = EspandiTemplate(ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)

                'espandiamo qui perchè in invia_a_domanda non possiamo specificare gruppi scritti per esteso
                'nel campo mittente. Questo è un workaround.
                ValoriDebug_Destinatari = Me.EspandiIndirizzoTOGruppoSupporto(Me.GB_SIDOrganizzazione, Me.ST_SIDTipoGruppoSupporto1, Me.ST_SIDTipoGruppoSupporto2, Me.ST_SIDGruppoSupporto) & "; " & ValoriDebug_Destinatari
                ' This flag is the third of the five combined at the end.
                SwEsecuzioneMessaggioCCNTOOK = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_OggettoMessaggio, ValoriDebug_TestoMessaggio, ValoriDebug_SwHTML, SwInviaMailSubito)
            Else
                SwEsecuzioneMessaggioCCNTOOK = True
            End If
        Else
            SwEsecuzioneMessaggioCCNTOOK = True
        End If

        'INVIO_A_OPERATORE vuol dire che questo step gestisce l'invio del telegramma alla persona del gruppo di supporto tecnico incaricata per l'esecuzione
        TipoInvio = MailTipoInvio.INVIO_A_OPERATORE
        ' Operator step. It has the same shape as the support-group step, but the expansion also
        ' receives ST_LoginOperatoreAssegnato besides the four group values.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If CalcolaTemplateTicketCorrente(TipoEvento, ST_TipoOggetto, TipoInvio, ValoriDebug_PostataLoginPseudonimo_Utente, ValoriDebug_NessunMessaggioSelezionato, ValoriDebug_SwHTML, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_Template_OggettoMessaggio, ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore) Then
            If ValoriDebug_PostataLoginPseudonimo_Utente = False And ValoriDebug_NessunMessaggioSelezionato = False Then
                '08-08-2011
                'aggiorno le variabili
                ValoriDebug_OggettoMessaggio = EspandiTemplate(ValoriDebug_Template_OggettoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)
                ValoriDebug_TestoMessaggio = EspandiTemplate(ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)

                'espandiamo qui perchè in invia_a_domanda non possiamo specificare gruppi scritti per esteso
                'nel campo mittente. Questo è un workaround.
                ValoriDebug_Destinatari = Me.EspandiIndirizzoTOOperatore(Me.GB_SIDOrganizzazione, Me.ST_SIDTipoGruppoSupporto1, Me.ST_SIDTipoGruppoSupporto2, Me.ST_SIDGruppoSupporto, Me.ST_LoginOperatoreAssegnato) & "; " & ValoriDebug_Destinatari
                ' Fourth flag in the final And.
                SwEsecuzioneMessaggioOPERATOREOK = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_OggettoMessaggio, ValoriDebug_TestoMessaggio, ValoriDebug_SwHTML, SwInviaMailSubito)
            Else
                SwEsecuzioneMessaggioOPERATOREOK = True
            End If
        Else
            SwEsecuzioneMessaggioOPERATOREOK = True
        End If

        'INVIO_A_PERSONE_IN_CONDIVISIONE vuol dire che questo step gestisce l'invio del telegramma alle persone in condivisione
        TipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
        ' Shared-people step. It is the only step that adds the compact list of the call's shares,
        ' and the only one that checks for any address before queuing.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If CalcolaTemplateTicketCorrente(TipoEvento, ST_TipoOggetto, TipoInvio, ValoriDebug_PostataLoginPseudonimo_Utente, ValoriDebug_NessunMessaggioSelezionato, ValoriDebug_SwHTML, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_Template_OggettoMessaggio, ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore) Then
            If ValoriDebug_PostataLoginPseudonimo_Utente = False And ValoriDebug_NessunMessaggioSelezionato = False Then
                '08-08-2011
                'aggiorno le variabili
                ValoriDebug_OggettoMessaggio = EspandiTemplate(ValoriDebug_Template_OggettoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)
                ' The compact share list is fetched only after both expansions, and only on the
                ' path where a mail is wanted.
                ValoriDebug_TestoMessaggio = EspandiTemplate(ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)
                '27-08-2012
                ValoriDebug_CondivisioniChiamataCompatte = AggiungiCondivisioniChiamataACampoInvio()

                ' AggiungiCondivisioniChiamataACampoInvio takes no arguments; its result is
                ' prepended only when it is not blank after trimming. Shares "S" and template list
                ' "T" give "S; T"; a blank share list leaves "T" as it was.
                If ValoriDebug_CondivisioniChiamataCompatte.Trim <> "" Then
                    ValoriDebug_Destinatari = ValoriDebug_CondivisioniChiamataCompatte & "; " & ValoriDebug_Destinatari
                End If
                ' The mail is queued if at least one of recipients, sender or CCND is non-blank
                ' after trimming. When all three are blank, the step is counted as success without
                ' queuing anything.
                If ValoriDebug_Destinatari.Trim <> "" Or ValoriDebug_Mittente.Trim <> "" Or ValoriDebug_CCND.Trim <> "" Then
                    SwEsecuzioneMessaggioREFERENTEOK = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_OggettoMessaggio, ValoriDebug_TestoMessaggio, ValoriDebug_SwHTML, SwInviaMailSubito)
                Else
                    SwEsecuzioneMessaggioREFERENTEOK = True
                End If
            Else
                ' Skip flags set: no mail for shared people, still a success.
                SwEsecuzioneMessaggioREFERENTEOK = True
            End If
        Else
            SwEsecuzioneMessaggioREFERENTEOK = True
        End If

        ' Trace: if only the operator step's enqueue returned False, the other four flags are True
        ' and the function returns False. If every step was skipped, all five flags are True and
        ' it returns True. The And evaluates every flag; no step is re-run here.
        If SwEsecuzioneMessaggioOGGETTOOK = True And SwEsecuzioneMessaggioTESTOOK = True And SwEsecuzioneMessaggioCCNTOOK = True And SwEsecuzioneMessaggioOPERATOREOK = True And SwEsecuzioneMessaggioREFERENTEOK = True Then
            SwMessaggiInviati = True
        Else
            SwMessaggiInviati = False
        End If
        Return SwMessaggiInviati

    End Function

    ''' <summary>
    ''' Queues the mails for a share removed from a call. It runs the same five steps as the
    ''' insertion function, but stores the remover's login and passes TICKET_RIMOZIONE_CONDIVISIONE
    ''' to the template lookup. Recipients, skip rules and how the result is computed are the same,
    ''' so a change to one share function normally needs the same change in the other.
    ''' </summary>
    Public Function InviaMessaggi_TicketRimozioneCondivisione(ByVal SIDTipoChiamata As SqlTypes.SqlGuid, ByVal AnnoRiferimento As SqlTypes.SqlInt16, ByVal NumeroChiamata As SqlTypes.SqlInt32, ByVal SIDPostazioneUltimaCondivisione As SqlTypes.SqlGuid, ByVal LoginOperatoreRimozioneCondivisione As String, ByVal TestoWorkinfo As SqlTypes.SqlString, ByVal SwPublic As SqlTypes.SqlBoolean) As Boolean

        Dim SwMessaggiInviati As Boolean = False
        Dim ValoriDebug_PostataLoginPseudonimo_Utente As Boolean = False
        Dim ValoriDebug_NessunMessaggioSelezionato As Boolean = False
        Dim ValoriDebug_SwHTML As Boolean = False
        Dim ValoriDebug_Destinatari As String = ""
        Dim ValoriDebug_Mittente As String = ""
        Dim ValoriDebug_CCND As String = ""
        Dim ValoriDebug_Template_OggettoMessaggio As String = ""
        Dim ValoriDebug_Template_TestoMessaggio As String = ""
        Dim ValoriDebug_SIDGruppoSupporto As String = ""
        Dim ValoriDebug_LoginOperatore As String = ""
        Dim ValoriDebug_OggettoMessaggio As String = ""
        Dim ValoriDebug_TestoMessaggio As String = ""
        Dim SwEsecuzioneMessaggioOGGETTOOK As Boolean = True
        Dim SwEsecuzioneMessaggioTESTOOK As Boolean = True
        Dim SwEsecuzioneMessaggioCCNTOOK As Boolean = True
        Dim SwEsecuzioneMessaggioOPERATOREOK As Boolean = True
        Dim SwEsecuzioneMessaggioREFERENTEOK As Boolean = True
        ' Selects the removal templates. The other lookup arguments are built exactly as in the
        ' insertion function.
        Dim TipoEvento As MailTipoEvento = MailTipoEvento.TICKET_RIMOZIONE_CONDIVISIONE
        Dim ValoriDebug_CondivisioniChiamataCompatte As String
        ' Captured once, as in the insertion function, so every step of this run uses the same
        ' send-now value.
        Dim SwInviaMailSubito As Boolean = Me.InviaMailSubito
        ValoriDebug_CondivisioniChiamataCompatte = ""

        ST_SIDTipoChiamata_internal = SIDTipoChiamata
        ST_AnnoRiferimento_internal = AnnoRiferimento
        ST_NumeroChiamata_internal = NumeroChiamata
        ' The remover's login goes into the same field where insertion stores the adder's login,
        ' so whichever share function ran last decides its value.
        ST_UltimaCondivisioneInseritaORimossaLoginOperatore_internal = LoginOperatoreRimozioneCondivisione
        ' The workstation named by the caller is stored before the loaders, in the same order as
        ' for insertion.
        STS_SIDPostazioneUltimaCondivisione_internal = SIDPostazioneUltimaCondivisione

        'carichiamo tutti i dati che possono servire per i ntip
        'servono sia per l'eventuale mail iniziale sia per quella finale
        CaricaDatiCorrentiTicketSupporto()
        ' Both loaders run before the first step, exactly as when a share is added.
        CaricaDatiUltimaPostazioneCondivisaTicketSupporto()

        'rimuoviamo dal testo le note private,personali, o interne
        'INVIO_PERSONALIZZATO vuol dire che questo e l'unico step che deve essere eseguito in quanto non si ha capito il tipo di allarme,
        '                     lo deve configurare l'utente, è un tipo di invio di default
        Dim TipoInvio As MailTipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO
        ' Custom step. A False from the template lookup, or either skip flag set, leaves the step
        ' counted as successful.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If CalcolaTemplateTicketCorrente(TipoEvento, ST_TipoOggetto, TipoInvio, ValoriDebug_PostataLoginPseudonimo_Utente, ValoriDebug_NessunMessaggioSelezionato, ValoriDebug_SwHTML, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_Template_OggettoMessaggio, ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore) Then
            If ValoriDebug_PostataLoginPseudonimo_Utente = False And ValoriDebug_NessunMessaggioSelezionato = False Then
                '08-08-2011
                'aggiorno le variabili
                ValoriDebug_OggettoMessaggio = EspandiTemplate(ValoriDebug_Template_OggettoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)
                ValoriDebug_TestoMessaggio = EspandiTemplate(ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)

                ' The addresses from the template lookup are used unchanged in this step.
                SwEsecuzioneMessaggioOGGETTOOK = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_OggettoMessaggio, ValoriDebug_TestoMessaggio, ValoriDebug_SwHTML, SwInviaMailSubito)
            Else
                SwEsecuzioneMessaggioOGGETTOOK = True
            End If
        Else
            SwEsecuzioneMessaggioOGGETTOOK = True
        End If

        'INVIO_A_UTENTE vuol dire che questo step gestisce l'invio al referente della chiamata
        'la valorizzazione del mittente viene fatta esclusivamente a valle del calcolo effettuato
        'dalla funzione EspandiTemplate tramite il XX XX XX XX tag (erede da pregresso)
        TipoInvio = MailTipoInvio.INVIO_A_UTENTE
        ' Contact step. The prepends below put the contact workstation first, then the alternative
        ' address, then the template addresses.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If CalcolaTemplateTicketCorrente(TipoEvento, ST_TipoOggetto, TipoInvio, ValoriDebug_PostataLoginPseudonimo_Utente, ValoriDebug_NessunMessaggioSelezionato, ValoriDebug_SwHTML, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_Template_OggettoMessaggio, ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore) Then
            If ValoriDebug_PostataLoginPseudonimo_Utente = False And ValoriDebug_NessunMessaggioSelezionato = False Then
                '08-08-2011
                'aggiorno le variabili
                ValoriDebug_OggettoMessaggio = EspandiTemplate(ValoriDebug_Template_OggettoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)
                ValoriDebug_TestoMessaggio = EspandiTemplate(ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)

                'il referente puo' non essere stato caricato in fase di inserimento della chiamata
                'quindi e' necessario espandere la descrizione della postazione referente solo in questo caso
                If Me.ST_EmailContattoAlternativo.Trim <> "" Then ValoriDebug_Destinatari = Me.ST_EmailContattoAlternativo.Trim & "; " & ValoriDebug_Destinatari
                ' The comparison with GUID_NULLO decides whether the workstation expansion is
                ' added. When they are equal, the list stays "alternative; template", or just the
                ' template addresses if no alternative is set.
                If Me.STC_SIDPostazioneContatto <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                    'espandiamo qui perchè in invia_a_domanda non possiamo specificare gruppi scritti per esteso
                    'nel campo mittente. Questo è un workaround.
                    ValoriDebug_Destinatari = EspandiIndirizzoTOPostazioneContatto(Me.GB_SIDOrganizzazione, Me.STC_SIDPostazioneContatto) & "; " & ValoriDebug_Destinatari
                End If
                ' Second flag in the final And. A False does not prevent the remaining steps.
                SwEsecuzioneMessaggioTESTOOK = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_OggettoMessaggio, ValoriDebug_TestoMessaggio, ValoriDebug_SwHTML, SwInviaMailSubito)
            Else
                SwEsecuzioneMessaggioTESTOOK = True
            End If
        Else
            SwEsecuzioneMessaggioTESTOOK = True
        End If

        'INVIO_A_GRUPPO_SUPPORTO vuol dire che questo step gestisce l'invio al gruppo di supporto
        TipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
        ' Support-group step. It is called without the Me qualifier, which makes no difference in
        ' Visual Basic, and prepends the group expansion unconditionally.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If CalcolaTemplateTicketCorrente(TipoEvento, ST_TipoOggetto, TipoInvio, ValoriDebug_PostataLoginPseudonimo_Utente, ValoriDebug_NessunMessaggioSelezionato, ValoriDebug_SwHTML, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_Template_OggettoMessaggio, ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore) Then
            If ValoriDebug_PostataLoginPseudonimo_Utente = False And ValoriDebug_NessunMessaggioSelezionato = False Then
                '08-08-2011
                'aggiorno le variabili
                ValoriDebug_OggettoMessaggio = EspandiTemplate(ValoriDebug_Template_OggettoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)
                ValoriDebug_TestoMessaggio = EspandiTemplate(ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)

                'espandiamo qui perchè in invia_a_domanda non possiamo specificare gruppi scritti per esteso
                'nel campo mittente. Questo è un workaround.
                ValoriDebug_Destinatari = EspandiIndirizzoTOGruppoSupporto(Me.GB_SIDOrganizzazione, Me.ST_SIDTipoGruppoSupporto1, Me.ST_SIDTipoGruppoSupporto2, Me.ST_SIDGruppoSupporto) & "; " & ValoriDebug_Destinatari
                ' Third flag. The recipients follow the same "G; T" shape as when a share is
                ' added.
                SwEsecuzioneMessaggioCCNTOOK = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_OggettoMessaggio, ValoriDebug_TestoMessaggio, ValoriDebug_SwHTML, SwInviaMailSubito)
            Else
                SwEsecuzioneMessaggioCCNTOOK = True
            End If
        Else
            SwEsecuzioneMessaggioCCNTOOK = True
        End If

        'INVIO_A_OPERATORE vuol dire che questo step gestisce l'invio all'operatore
        TipoInvio = MailTipoInvio.INVIO_A_OPERATORE
        ' Operator step. The assigned operator's login is passed together with the group
        ' identifiers.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If CalcolaTemplateTicketCorrente(TipoEvento, ST_TipoOggetto, TipoInvio, ValoriDebug_PostataLoginPseudonimo_Utente, ValoriDebug_NessunMessaggioSelezionato, ValoriDebug_SwHTML, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_Template_OggettoMessaggio, ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore) Then
            If ValoriDebug_PostataLoginPseudonimo_Utente = False And ValoriDebug_NessunMessaggioSelezionato = False Then
                '08-08-2011
                'aggiorno le variabili
                ValoriDebug_OggettoMessaggio = EspandiTemplate(ValoriDebug_Template_OggettoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)
                ValoriDebug_TestoMessaggio = EspandiTemplate(ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)

                'espandiamo qui perchè in invia_a_domanda non possiamo specificare gruppi scritti per esteso
                'nel campo mittente. Questo è un workaround.
                ValoriDebug_Destinatari = Me.EspandiIndirizzoTOOperatore(Me.GB_SIDOrganizzazione, Me.ST_SIDTipoGruppoSupporto1, Me.ST_SIDTipoGruppoSupporto2, Me.ST_SIDGruppoSupporto, Me.ST_LoginOperatoreAssegnato) & "; " & ValoriDebug_Destinatari
                ' Fourth flag. The recipients are "O; T", where O is the operator expansion.
                SwEsecuzioneMessaggioOPERATOREOK = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_OggettoMessaggio, ValoriDebug_TestoMessaggio, ValoriDebug_SwHTML, SwInviaMailSubito)
            Else
                SwEsecuzioneMessaggioOPERATOREOK = True
            End If
        Else
            SwEsecuzioneMessaggioOPERATOREOK = True
        End If

        'INVIO_A_PERSONE_IN_CONDIVISIONE vuol dire che questo step gestisce l'invio dei telegramma alle persone in condivisione
        TipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
        ' Shared-people step. It adds the compact share list and checks for at least one non-blank
        ' address field.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If CalcolaTemplateTicketCorrente(TipoEvento, ST_TipoOggetto, TipoInvio, ValoriDebug_PostataLoginPseudonimo_Utente, ValoriDebug_NessunMessaggioSelezionato, ValoriDebug_SwHTML, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_Template_OggettoMessaggio, ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore) Then
            If ValoriDebug_PostataLoginPseudonimo_Utente = False And ValoriDebug_NessunMessaggioSelezionato = False Then
                '08-08-2011
                'aggiorno le variabili
                ValoriDebug_OggettoMessaggio = EspandiTemplate(ValoriDebug_Template_OggettoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)
                ValoriDebug_TestoMessaggio = EspandiTemplate(ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)
                '27-08-2012
                ValoriDebug_CondivisioniChiamataCompatte = AggiungiCondivisioniChiamataACampoInvio()

                ' If the compact list comes back blank, nothing is prepended and the template
                ' addresses are used alone.
                If ValoriDebug_CondivisioniChiamataCompatte.Trim <> "" Then
                    ValoriDebug_Destinatari = ValoriDebug_CondivisioniChiamataCompatte & "; " & ValoriDebug_Destinatari
                End If
                ' With recipients, sender and CCND all blank, nothing is queued and the step
                ' counts as success.
                If ValoriDebug_Destinatari.Trim <> "" Or ValoriDebug_Mittente.Trim <> "" Or ValoriDebug_CCND.Trim <> "" Then
                    SwEsecuzioneMessaggioREFERENTEOK = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_OggettoMessaggio, ValoriDebug_TestoMessaggio, ValoriDebug_SwHTML, SwInviaMailSubito)
                Else
                    SwEsecuzioneMessaggioREFERENTEOK = True
                End If
            Else
                SwEsecuzioneMessaggioREFERENTEOK = True
            End If
        Else
            SwEsecuzioneMessaggioREFERENTEOK = True
        End If

        ' Same rule as for insertion: True unless at least one enqueue call returned False.
        If SwEsecuzioneMessaggioOGGETTOOK = True And SwEsecuzioneMessaggioTESTOOK = True And SwEsecuzioneMessaggioCCNTOOK = True And SwEsecuzioneMessaggioOPERATOREOK = True And SwEsecuzioneMessaggioREFERENTEOK = True Then
            SwMessaggiInviati = True
        Else
            SwMessaggiInviati = False
        End If
        Return SwMessaggiInviati

    End Function

    ''' <summary>
    ''' Queues mails for an accessory service added to the call. Unlike the share functions, it
    ''' stores the service identifier and the adding operator's login, and it loads the service
    ''' description instead of the last-shared workstation. It leaves both share fields untouched.
    ''' The five steps, their recipients and the result rule match the share functions, with
    ''' TICKET_INSERIMENTO_SERVIZIO_ACCESSORIO as the event.
    ''' </summary>
    Public Function InviaMessaggi_TicketInserimentoServizioAccessorio(ByVal SIDTipoChiamata As SqlTypes.SqlGuid, ByVal AnnoRiferimento As SqlTypes.SqlInt16, ByVal NumeroChiamata As SqlTypes.SqlInt32, ByVal SIDServizioAccessorio As SqlTypes.SqlGuid, ByVal LoginOperatoreInserimentoServizioAccessorio As String, ByVal TestoWorkinfo As SqlTypes.SqlString, ByVal SwPublic As SqlTypes.SqlBoolean) As Boolean

        Dim SwMessaggiInviati As Boolean = False
        Dim ValoriDebug_PostataLoginPseudonimo_Utente As Boolean = False
        Dim ValoriDebug_NessunMessaggioSelezionato As Boolean = False
        Dim ValoriDebug_SwHTML As Boolean = False
        Dim ValoriDebug_Destinatari As String = ""
        Dim ValoriDebug_Mittente As String = ""
        Dim ValoriDebug_CCND As String = ""
        Dim ValoriDebug_Template_OggettoMessaggio As String = ""
        Dim ValoriDebug_Template_TestoMessaggio As String = ""
        Dim ValoriDebug_SIDGruppoSupporto As String = ""
        Dim ValoriDebug_LoginOperatore As String = ""
        Dim ValoriDebug_OggettoMessaggio As String = ""
        Dim ValoriDebug_TestoMessaggio As String = ""
        Dim SwEsecuzioneMessaggioOGGETTOOK As Boolean = True
        Dim SwEsecuzioneMessaggioTESTOOK As Boolean = True
        Dim SwEsecuzioneMessaggioCCNTOOK As Boolean = True
        Dim SwEsecuzioneMessaggioOPERATOREOK As Boolean = True
        Dim SwEsecuzioneMessaggioREFERENTEOK As Boolean = True
        ' Event type passed to every template lookup in this function.
        Dim TipoEvento As MailTipoEvento = MailTipoEvento.TICKET_INSERIMENTO_SERVIZIO_ACCESSORIO
        Dim ValoriDebug_CondivisioniChiamataCompatte As String
        ' Read once, so all enqueue calls in this run share one send-now value.
        Dim SwInviaMailSubito As Boolean = Me.InviaMailSubito
        ValoriDebug_CondivisioniChiamataCompatte = ""

        ST_SIDTipoChiamata_internal = SIDTipoChiamata
        ST_AnnoRiferimento_internal = AnnoRiferimento
        ST_NumeroChiamata_internal = NumeroChiamata
        ' Service identifier and adding operator are stored before any load, in the same position
        ' the share functions use for their own fields.
        ST_UltimoServizioAccessorioInseritoORimossoSIDServizio_internal = SIDServizioAccessorio
        ST_UltimoServizioAccessorioInseritoORimossoLoginOperatore_internal = LoginOperatoreInserimentoServizioAccessorio

        ' Loads the current ticket data. CaricaDatiUltimaPostazioneCondivisaTicketSupporto is not
        ' called in this function.
        CaricaDatiCorrentiTicketSupporto()
        ' Receives GB_SIDOrganizzazione, the caller's service identifier and the description
        ' field. It runs after the ticket load and before the first step.
        Me.CaricaDatiServizioAccessorio(Me.GB_SIDOrganizzazione, SIDServizioAccessorio, Me.ST_UltimoServizioAccessorioInseritoORimossoDescrizioneServizio_internal)

        'rimuoviamo dal testo le note private,personali, o interne
        'INVIO_PERSONALIZZATO vuol dire che questo e l'unico step che deve essere eseguito in quanto non si ha capito il tipo di allarme,
        '                     lo deve configurare l'utente, è un tipo di invio di default
        Dim TipoInvio As MailTipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO
        ' Custom step. Addresses are queued as returned by the template lookup.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If CalcolaTemplateTicketCorrente(TipoEvento, ST_TipoOggetto, TipoInvio, ValoriDebug_PostataLoginPseudonimo_Utente, ValoriDebug_NessunMessaggioSelezionato, ValoriDebug_SwHTML, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_Template_OggettoMessaggio, ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore) Then
            If ValoriDebug_PostataLoginPseudonimo_Utente = False And ValoriDebug_NessunMessaggioSelezionato = False Then
                '08-08-2011
                'aggiorno le variabili
                ValoriDebug_OggettoMessaggio = EspandiTemplate(ValoriDebug_Template_OggettoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)
                ValoriDebug_TestoMessaggio = EspandiTemplate(ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)
                ' First flag in the final And.
                SwEsecuzioneMessaggioOGGETTOOK = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_OggettoMessaggio, ValoriDebug_TestoMessaggio, ValoriDebug_SwHTML, SwInviaMailSubito)
            Else
                SwEsecuzioneMessaggioOGGETTOOK = True
            End If
        Else
            SwEsecuzioneMessaggioOGGETTOOK = True
        End If


        'INVIO_A_UTENTE vuol dire che questo step gestisce l'invio al referente della chiamata
        'la valorizzazione del mittente viene fatta esclusivamente a valle del calcolo effettuato
        'dalla funzione EspandiTemplate tramite il XX XX XX XX tag (erede da pregresso)
        TipoInvio = MailTipoInvio.INVIO_A_UTENTE
        ' Contact step, with the same prepend order as in the share functions.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If CalcolaTemplateTicketCorrente(TipoEvento, ST_TipoOggetto, TipoInvio, ValoriDebug_PostataLoginPseudonimo_Utente, ValoriDebug_NessunMessaggioSelezionato, ValoriDebug_SwHTML, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_Template_OggettoMessaggio, ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore) Then
            If ValoriDebug_PostataLoginPseudonimo_Utente = False And ValoriDebug_NessunMessaggioSelezionato = False Then
                '08-08-2011
                'aggiorno le variabili
                ValoriDebug_OggettoMessaggio = EspandiTemplate(ValoriDebug_Template_OggettoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)
                ValoriDebug_TestoMessaggio = EspandiTemplate(ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)

                'il referente puo' non essere stato caricato in fase di inserimento della chiamata
                'quindi e' necessario espandere la descrizione della postazione referente solo in questo caso
                If Me.ST_EmailContattoAlternativo.Trim <> "" Then ValoriDebug_Destinatari = Me.ST_EmailContattoAlternativo.Trim & "; " & ValoriDebug_Destinatari
                ' A contact workstation expansion is prepended only when STC_SIDPostazioneContatto
                ' differs from GUID_NULLO.
                If Me.STC_SIDPostazioneContatto <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                    ValoriDebug_Destinatari = EspandiIndirizzoTOPostazioneContatto(Me.GB_SIDOrganizzazione, Me.STC_SIDPostazioneContatto) & "; " & ValoriDebug_Destinatari
                End If
                ' Second flag. Recipients look like "W; ALT; T" when both additions apply.
                SwEsecuzioneMessaggioTESTOOK = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_OggettoMessaggio, ValoriDebug_TestoMessaggio, ValoriDebug_SwHTML, SwInviaMailSubito)
            Else
                SwEsecuzioneMessaggioTESTOOK = True
            End If
        Else
            SwEsecuzioneMessaggioTESTOOK = True
        End If

        'INVIO_A_GRUPPO_SUPPORTO vuol dire che questo step gestisce l'invio al gruppo di supporto
        TipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
        ' Support-group step, with an unconditional group prepend.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If CalcolaTemplateTicketCorrente(TipoEvento, ST_TipoOggetto, TipoInvio, ValoriDebug_PostataLoginPseudonimo_Utente, ValoriDebug_NessunMessaggioSelezionato, ValoriDebug_SwHTML, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_Template_OggettoMessaggio, ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore) Then
            If ValoriDebug_PostataLoginPseudonimo_Utente = False And ValoriDebug_NessunMessaggioSelezionato = False Then
                '08-08-2011
                'aggiorno le variabili
                ValoriDebug_OggettoMessaggio = EspandiTemplate(ValoriDebug_Template_OggettoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)
                ValoriDebug_TestoMessaggio = EspandiTemplate(ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)

                ' The four group values are the same ones used by the share functions.
                ValoriDebug_Destinatari = Me.EspandiIndirizzoTOGruppoSupporto(Me.GB_SIDOrganizzazione, Me.ST_SIDTipoGruppoSupporto1, Me.ST_SIDTipoGruppoSupporto2, Me.ST_SIDGruppoSupporto) & "; " & ValoriDebug_Destinatari
                ' Third flag in the final And.
                SwEsecuzioneMessaggioCCNTOOK = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_OggettoMessaggio, ValoriDebug_TestoMessaggio, ValoriDebug_SwHTML, SwInviaMailSubito)
            Else
                SwEsecuzioneMessaggioCCNTOOK = True
            End If
        Else
            SwEsecuzioneMessaggioCCNTOOK = True
        End If

        'INVIO_A_OPERATORE vuol dire che questo step gestisce l'invio all'operatore
        TipoInvio = MailTipoInvio.INVIO_A_OPERATORE
        ' Operator step, with the assigned operator's login added to the group values.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If CalcolaTemplateTicketCorrente(TipoEvento, ST_TipoOggetto, TipoInvio, ValoriDebug_PostataLoginPseudonimo_Utente, ValoriDebug_NessunMessaggioSelezionato, ValoriDebug_SwHTML, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_Template_OggettoMessaggio, ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore) Then
            If ValoriDebug_PostataLoginPseudonimo_Utente = False And ValoriDebug_NessunMessaggioSelezionato = False Then
                '08-08-2011
                'aggiorno le variabili
                ValoriDebug_OggettoMessaggio = EspandiTemplate(ValoriDebug_Template_OggettoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)
                ValoriDebug_TestoMessaggio = EspandiTemplate(ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)

                ValoriDebug_Destinatari = Me.EspandiIndirizzoTOOperatore(Me.GB_SIDOrganizzazione, Me.ST_SIDTipoGruppoSupporto1, Me.ST_SIDTipoGruppoSupporto2, Me.ST_SIDGruppoSupporto, Me.ST_LoginOperatoreAssegnato) & "; " & ValoriDebug_Destinatari
                ' Fourth flag in the final And.
                SwEsecuzioneMessaggioOPERATOREOK = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_OggettoMessaggio, ValoriDebug_TestoMessaggio, ValoriDebug_SwHTML, SwInviaMailSubito)
            Else
                SwEsecuzioneMessaggioOPERATOREOK = True
            End If
        Else
            SwEsecuzioneMessaggioOPERATOREOK = True
        End If

        'INVIO_A_PERSONE_IN_CONDIVISIONE vuol dire che questo step gestisce l'invio dei telegramma alle persone in condivisione
        TipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
        ' Shared-people step. The share list is added here even though the event is about an
        ' accessory service.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        If CalcolaTemplateTicketCorrente(TipoEvento, ST_TipoOggetto, TipoInvio, ValoriDebug_PostataLoginPseudonimo_Utente, ValoriDebug_NessunMessaggioSelezionato, ValoriDebug_SwHTML, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_Template_OggettoMessaggio, ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore) Then
            If ValoriDebug_PostataLoginPseudonimo_Utente = False And ValoriDebug_NessunMessaggioSelezionato = False Then
                '08-08-2011
                'aggiorno le variabili
                ValoriDebug_OggettoMessaggio = EspandiTemplate(ValoriDebug_Template_OggettoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)
                ValoriDebug_TestoMessaggio = EspandiTemplate(ValoriDebug_Template_TestoMessaggio, ValoriDebug_SIDGruppoSupporto, ValoriDebug_LoginOperatore, ValoriDebug_SwHTML)
                '27-08-2012
                ValoriDebug_CondivisioniChiamataCompatte = AggiungiCondivisioniChiamataACampoInvio()


                ' Prepended only when the compact list is not blank after trimming.
                If ValoriDebug_CondivisioniChiamataCompatte.Trim <> "" Then
                    ValoriDebug_Destinatari = ValoriDebug_CondivisioniChiamataCompatte & "; " & ValoriDebug_Destinatari
                End If
                ' The mail is queued only if at least one address field is non-blank; otherwise
                ' the step counts as success.
                If ValoriDebug_Destinatari.Trim <> "" Or ValoriDebug_Mittente.Trim <> "" Or ValoriDebug_CCND.Trim <> "" Then
                    SwEsecuzioneMessaggioREFERENTEOK = Me.Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, ValoriDebug_Destinatari, ValoriDebug_Mittente, ValoriDebug_CCND, ValoriDebug_OggettoMessaggio, ValoriDebug_TestoMessaggio, ValoriDebug_SwHTML, SwInviaMailSubito)
                Else
                    SwEsecuzioneMessaggioREFERENTEOK = True
                End If
            Else
                SwEsecuzioneMessaggioREFERENTEOK = True
            End If
        Else
            SwEsecuzioneMessaggioREFERENTEOK = True
        End If

        ' True only when none of the five enqueue calls returned False; skipped steps count as
        ' True.
        If SwEsecuzioneMessaggioOGGETTOOK = True And SwEsecuzioneMessaggioTESTOOK = True And SwEsecuzioneMessaggioCCNTOOK = True And SwEsecuzioneMessaggioOPERATOREOK = True And SwEsecuzioneMessaggioREFERENTEOK = True Then
            SwMessaggiInviati = True
        Else
            SwMessaggiInviati = False
        End If
        Return SwMessaggiInviati

    End Function

#End Region

End Class
