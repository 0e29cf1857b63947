' Queues notification mails for three ticket events: approval removal, disapproval removal with
' reopening, and closure. Each entry point stores the ticket key, reloads current ticket data
' through CaricaDatiCorrentiTicketSupporto, and records the caller's previous values in the ST_VP
' fields before any template is computed. Five recipient passes then run in a fixed order: custom,
' user, support group, operator, shared persons. Each pass picks a template, expands its HTML and
' text forms, builds the TO list and enqueues the message, and the method returns the And of the
' five outcomes. EspandiIndirizzoTOPostazioneContatto reads through the shared connection,
' transaction and pipe fields, which must be set beforehand.
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports Microsoft.SqlServer.Server


Partial Friend Class OggettoMail

    ''' <summary>
    ''' Previous approval login, one of the ST_VP previous values. Both removal methods assign it
    ''' after CaricaDatiCorrentiTicketSupporto, so it holds the caller's argument rather than
    ''' anything the reload wrote. InviaMessaggi_TicketChiusura does not assign it. The
    ''' approval-removal method passes a String, which Visual Basic converts implicitly to SqlString
    ''' on assignment.
    ''' </summary>
    Private ST_VP_LoginOperatoreApprovazione_internal As SqlString
    ''' <summary>
    ''' Previous approval date, assigned by both removal methods from their SqlDateTime argument
    ''' after the reload. A SqlDateTime.Null argument is stored as it is, so anything that reads
    ''' this field has to allow for a null date.
    ''' </summary>
    Private ST_VP_DataApprovazione_internal As SqlDateTime
    ''' <summary>
    ''' Connection for the workstation e-mail lookup; it must be open before
    ''' EspandiIndirizzoTOPostazioneContatto runs. TransazioneSQL_internal is attached to every
    ''' lookup command and must belong to this same connection, or ADO.NET refuses to execute the
    ''' command. sqlP_internal receives the error text when the lookup throws, so it also has to be
    ''' assigned before any lookup can fail.
    ''' </summary>
    Private ConnessioneSQL_internal As SqlConnection
    '
    Private TransazioneSQL_internal As SqlTransaction
    '
    Private sqlP_internal As SqlPipe
    '
    '=======================================================================
    Public Function InviaMessaggi_TicketRimozioneApprovazione( _
                ByVal SIDTipoChiamata As SqlGuid, _
                ByVal AnnoRiferimento As SqlInt16, _
                ByVal NumeroChiamata As SqlInt32, _
                ByVal LoginOperatoreRimozioneApprovazione As SqlString, _
                ByVal ValorePrecedente_StatusChiamata As StatusChiamata, _
                ByVal ValorePrecedente_DataApprovazioneChiamata As SqlDateTime, _
                ByVal ValorePrecedente_LoginOperatoreApprovazione As String, _
                ByVal TestoWorkinfo As SqlString, _
                ByVal SwPublic As SqlBoolean) As Boolean
        '
        Dim TipoEvento As MailTipoEvento = MailTipoEvento.TICKET_RIMOZIONE_APPROVAZIONE
        ' InviaMessaggi_TicketRimozioneApprovazione returns True unless one of the five enqueue
        ' calls reports failure. The locals below are shared by all five passes. Each pass hands
        ' them to CalcolaTemplateTicketCorrente and then builds on whatever that call leaves in
        ' them.
        Dim TipoInvio As MailTipoInvio
        ' Decided only after the last pass. No pass returns early, so a pass whose enqueue fails
        ' does not stop the later passes from being attempted.
        Dim Corretto As Boolean = False
        ' Output of CalcolaTemplateTicketCorrente for the current pass. When it comes back True,
        ' the pass neither expands nor enqueues anything, and it still counts as a success.
        Dim NomeTemplateNonUtilizzato As Boolean = False
        ' Also set per pass by CalcolaTemplateTicketCorrente. A True value skips expansion and
        ' enqueuing for that pass, and the pass's outcome flag is still set to True.
        Dim CorrettoConWarning As Boolean = False
        ' Comes out of CalcolaTemplateTicketCorrente and is passed unchanged to both
        ' EspandiTemplate calls and to the enqueue call of the same pass, so all three receive the
        ' same value.
        Dim SwStanzaCorretta As Boolean = False
        '
        Dim CampoRubrica As String = ""
        ' CampoRubrica (the TO list) and the CC and CCN lists are filled by the template
        ' computation in every pass. The user, group, operator and shared-persons passes then
        ' prepend computed addresses to CampoRubrica only. CC and CCN reach the enqueue call
        ' exactly as the template computation left them.
        Dim CampoRubricaCC As String = ""
        Dim CampoRubricaCCN As String = ""
        ' Raw templates before expansion. Each pass expands both forms with the same arguments, so
        ' the HTML and text bodies of one message come from the same template selection.
        Dim TemplateHTML As String = ""
        Dim TemplateTXT As String = ""
        ' The subject and attachment fields are consumed only by EspandiTemplate. They are not
        ' passed to the enqueue call directly.
        Dim CampoSoggetto As String = ""
        Dim CampoAllegati As String = ""
        ' The expanded bodies; these, not the raw templates, are what
        ' Esegui_SPMailAggiungiMessaggioACodaInUscita receives.
        Dim MessaggioDaInviareHTML As String = ""
        Dim MessaggioDaInviareTXT As String = ""
        '
        Dim SwInviaMessaggioATutti As Boolean = True
        ' Every per-pass outcome flag starts as True, so a pass that never reaches the enqueue
        ' call counts as a success. Only a False returned by
        ' Esegui_SPMailAggiungiMessaggioACodaInUscita can make the method return False.
        Dim SwInviaMessaggioAUtente As Boolean = True
        Dim SwInviaMessaggioAGruppo As Boolean = True
        Dim SwInviaMessaggioAOperatore As Boolean = True
        Dim SwInviaMessaggioACondivisione As Boolean = True
        ' InviaMailSubito is evaluated once per method call rather than once per pass. All five
        ' enqueue calls therefore receive the same value.
        Dim SwInviaMail As Boolean = InviaMailSubito()
        ' Holds the share list returned in the shared-persons pass. Its content is prepended to
        ' CampoRubrica, the TO field; CampoRubricaCC stays as the template computation left it.
        Dim CorrenteCampoRubricaCC As String = ""


        '---------------------------------------------------------------------------
        ' Operazioni preliminari
        '---------------------------------------------------------------------------
        ST_SIDTipoChiamata_internal = SIDTipoChiamata
        ' CaricaDatiCorrentiTicketSupporto takes no arguments, so the key of the ticket to load is
        ' placed in these fields before it is called.
        ST_AnnoRiferimento_internal = AnnoRiferimento
        ST_NumeroChiamata_internal = NumeroChiamata
        '
        CaricaDatiCorrentiTicketSupporto()
        '
        ST_VP_StatusChiamata_internal = ValorePrecedente_StatusChiamata
        ' The previous values are assigned after the reload, so whatever the reload writes, these
        ' fields end up holding the caller's pre-change status, approval date and approval login.
        ' Every template computed below runs with both these previous values and the reloaded
        ' current data in place.
        ST_VP_LoginOperatoreApprovazione_internal = ValorePrecedente_LoginOperatoreApprovazione
        ST_VP_DataApprovazione_internal = ValorePrecedente_DataApprovazioneChiamata
        ' The operator removing the approval is written into the approval-login field after the
        ' reload. The passes below therefore see this argument in that field, not the value loaded
        ' from the ticket.
        ST_LoginOperatoreApprovazione_internal = LoginOperatoreRimozioneApprovazione
        '
        ' Invio personalizzato
        '---------------------------------------------------------------------------
        TipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO
        ' NascondiNotePrivate is repeated at the start of every pass with that pass's send kind,
        ' the workinfo text and the public flag. It always runs before the template is computed,
        ' so its effect is recomputed for each recipient kind instead of being applied once for
        ' the whole method.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        '
        If CalcolaTemplateTicketCorrente(TipoEvento, _
                                         Me.ST_TipoOggetto, _
                                         TipoInvio, _
                                         NomeTemplateNonUtilizzato, _
                                         CorrettoConWarning, _
                                         SwStanzaCorretta, _
                                         CampoRubrica, _
                                         CampoRubricaCC, _
                                         CampoRubricaCCN, _
                                         TemplateHTML, _
                                         TemplateTXT, _
                                         CampoSoggetto, _
                                         CampoAllegati) = True Then
            '
            If Not (NomeTemplateNonUtilizzato) Then
                ' Enqueuing happens only when all three checks pass: CalcolaTemplateTicketCorrente
                ' returned True, NomeTemplateNonUtilizzato is False, and CorrettoConWarning is
                ' False. Every other combination lands in an Else branch that sets the outcome
                ' flag to True.
                If Not (CorrettoConWarning) Then
                    '
                    MessaggioDaInviareHTML = EspandiTemplate(TemplateHTML, _
                                                             CampoSoggetto, _
                                                             CampoAllegati, _
                                                             SwStanzaCorretta)
                    ' Both bodies use the same subject, attachments and SwStanzaCorretta. The
                    ' custom pass then enqueues with the template's TO, CC and CCN and adds no
                    ' computed addresses. GUID_NULLO is the first argument of the enqueue call in
                    ' every pass of every method.
                    MessaggioDaInviareTXT = EspandiTemplate(TemplateTXT, _
                                                            CampoSoggetto, _
                                                            CampoAllegati, _
                                                            SwStanzaCorretta)
                    '
                    SwInviaMessaggioATutti = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                                                         CampoRubrica, _
                                                                                         CampoRubricaCC, _
                                                                                         CampoRubricaCCN, _
                                                                                         MessaggioDaInviareHTML, _
                                                                                         MessaggioDaInviareTXT, _
                                                                                         SwStanzaCorretta, _
                                                                                         SwInviaMail)
                Else
                    ' A template flagged with a warning is not sent, and the custom pass still
                    ' counts as a success.
                    SwInviaMessaggioATutti = True
                End If
            Else
                ' When the template is marked as not used, nothing is queued for the custom
                ' recipients and the pass counts as a success.
                SwInviaMessaggioATutti = True
            End If
        Else
            ' A False result from CalcolaTemplateTicketCorrente is also treated as success.
            ' Template selection alone therefore cannot make the method return False; only the
            ' enqueue calls can.
            SwInviaMessaggioATutti = True
        End If

        ' Invio al Utente
        '---------------------------------------------------------------------------
        TipoInvio = MailTipoInvio.INVIO_A_UTENTE
        ' User pass: the template flow is the same, but before enqueuing, the TO list is extended
        ' with the contact's alternative address and, when present, the workstation address.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        '
        If CalcolaTemplateTicketCorrente(TipoEvento, _
                                         Me.ST_TipoOggetto, _
                                         TipoInvio, _
                                         NomeTemplateNonUtilizzato, _
                                         CorrettoConWarning, _
                                         SwStanzaCorretta, _
                                         CampoRubrica, _
                                         CampoRubricaCC, _
                                         CampoRubricaCCN, _
                                         TemplateHTML, _
                                         TemplateTXT, _
                                         CampoSoggetto, _
                                         CampoAllegati) = True Then
            '
            If Not (NomeTemplateNonUtilizzato) Then
                If Not (CorrettoConWarning) Then
                    '
                    MessaggioDaInviareHTML = EspandiTemplate(TemplateHTML, _
                                                             CampoSoggetto, _
                                                             CampoAllegati, _
                                                             SwStanzaCorretta)
                    ' The text body is expanded from the same template data as the HTML body just
                    ' above. Both go into the single enqueue call at the end of this pass.
                    MessaggioDaInviareTXT = EspandiTemplate(TemplateTXT, _
                                                            CampoSoggetto, _
                                                            CampoAllegati, _
                                                            SwStanzaCorretta)
                    '
                    If Me.ST_EmailContattoAlternativo.Trim <> "" Then
                        ' The trimmed alternative address is placed in front of the template's TO
                        ' list, joined by "; ". For example, a template TO of "B" and an
                        ' alternative address of " A " give "A; B". If the template TO is empty,
                        ' the result is "A; " with a trailing separator.
                        CampoRubrica = Me.ST_EmailContattoAlternativo.Trim & "; " & CampoRubrica
                    End If
                    '
                    If Me.STC_SIDPostazioneContatto <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                        ' Added only when the workstation contact id differs from GUID_NULLO, and
                        ' placed in front of the alternative address. With a workstation address
                        ' "P", the example above becomes "P; A; B". If the lookup finds no
                        ' address, it returns "" and the list becomes "; A; B".
                        CampoRubrica = Me.EspandiIndirizzoTOPostazioneContatto(Me.GB_SIDOrganizzazione, Me.STC_SIDPostazioneContatto) & _
                                        "; " & CampoRubrica
                    End If
                    '
                    SwInviaMessaggioAUtente = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                                                          CampoRubrica, _
                                                                                          CampoRubricaCC, _
                                                                                          CampoRubricaCCN, _
                                                                                          MessaggioDaInviareHTML, _
                                                                                          MessaggioDaInviareTXT, _
                                                                                          SwStanzaCorretta, _
                                                                                          SwInviaMail)
                Else
                    ' A warning on the user template means no user mail is queued, and the pass
                    ' still counts as a success.
                    SwInviaMessaggioAUtente = True
                End If
            Else
                SwInviaMessaggioAUtente = True
            End If
        Else
            ' As in the custom pass, a failed template computation leaves the user outcome as
            ' True.
            SwInviaMessaggioAUtente = True
        End If

        ' Invio al Gruppo di Supporto
        '---------------------------------------------------------------------------
        TipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
        ' Support group pass. The TO list gets the group addresses computed from the organisation
        ' id, both support group type ids and the ticket's support group id.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        '
        If CalcolaTemplateTicketCorrente(TipoEvento, _
                                         Me.ST_TipoOggetto, _
                                         TipoInvio, _
                                         NomeTemplateNonUtilizzato, _
                                         CorrettoConWarning, _
                                         SwStanzaCorretta, _
                                         CampoRubrica, _
                                         CampoRubricaCC, _
                                         CampoRubricaCCN, _
                                         TemplateHTML, _
                                         TemplateTXT, _
                                         CampoSoggetto, _
                                         CampoAllegati) = True Then
            '
            If Not (NomeTemplateNonUtilizzato) Then
                If Not (CorrettoConWarning) Then
                    '
                    MessaggioDaInviareHTML = EspandiTemplate(TemplateHTML, _
                                                             CampoSoggetto, _
                                                             CampoAllegati, _
                                                             SwStanzaCorretta)
                    ' Both bodies are expanded before the group addresses are added. The expansion
                    ' therefore receives the template data only, not the final recipient list.
                    MessaggioDaInviareTXT = EspandiTemplate(TemplateTXT, _
                                                            CampoSoggetto, _
                                                            CampoAllegati, _
                                                            SwStanzaCorretta)
                    '
                    CampoRubrica = Me.EspandiIndirizzoTOGruppoSupporto(Me.GB_SIDOrganizzazione, _
                                                                       Me.ST_SIDTipoGruppoSupporto1, _
                                                                       Me.ST_SIDTipoGruppoSupporto2, _
                                                                       Me.ST_SIDGruppoSupporto) & _
                                    "; " & CampoRubrica
                    ' CampoRubrica now starts with the group expansion, prepended without checking
                    ' for empty text. A group expansion "G" with template TO "B" gives "G; B", and
                    ' an empty expansion gives "; B". Unlike the shared-persons pass, the enqueue
                    ' call here is made even if every address field is blank.
                    SwInviaMessaggioAGruppo = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                                                          CampoRubrica, _
                                                                                          CampoRubricaCC, _
                                                                                          CampoRubricaCCN, _
                                                                                          MessaggioDaInviareHTML, _
                                                                                          MessaggioDaInviareTXT, _
                                                                                          SwStanzaCorretta, _
                                                                                          SwInviaMail)
                Else
                    SwInviaMessaggioAGruppo = True
                End If
            Else
                SwInviaMessaggioAGruppo = True
            End If
        Else
            ' A failed group template computation counts as success, the same as in the passes
            ' above.
            SwInviaMessaggioAGruppo = True
        End If

        ' Invio al Operatore
        '---------------------------------------------------------------------------
        TipoInvio = MailTipoInvio.INVIO_A_OPERATORE
        ' Operator pass: the same flow as the group pass, except that the address expansion also
        ' receives the login of the assigned operator.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        '
        If CalcolaTemplateTicketCorrente(TipoEvento, _
                                         Me.ST_TipoOggetto, _
                                         TipoInvio, _
                                         NomeTemplateNonUtilizzato, _
                                         CorrettoConWarning, _
                                         SwStanzaCorretta, _
                                         CampoRubrica, _
                                         CampoRubricaCC, _
                                         CampoRubricaCCN, _
                                         TemplateHTML, _
                                         TemplateTXT, _
                                         CampoSoggetto, _
                                         CampoAllegati) = True Then
            '
            If Not (NomeTemplateNonUtilizzato) Then
                ' Once this check passes, the TO list is rebuilt as the operator expansion, then
                ' "; ", then the template TO. There is no test for an empty expansion, so an empty
                ' result leaves a leading "; " in the list.
                If Not (CorrettoConWarning) Then
                    '
                    MessaggioDaInviareHTML = EspandiTemplate(TemplateHTML, _
                                                             CampoSoggetto, _
                                                             CampoAllegati, _
                                                             SwStanzaCorretta)
                    ' After this expansion, the operator's addresses go in front of the template
                    ' TO and the result is queued with the unchanged CC and CCN lists.
                    MessaggioDaInviareTXT = EspandiTemplate(TemplateTXT, _
                                                            CampoSoggetto, _
                                                            CampoAllegati, _
                                                            SwStanzaCorretta)
                    '
                    CampoRubrica = Me.EspandiIndirizzoTOOperatore(Me.GB_SIDOrganizzazione, _
                                                                  Me.ST_SIDTipoGruppoSupporto1, _
                                                                  Me.ST_SIDTipoGruppoSupporto2, _
                                                                  Me.ST_SIDGruppoSupporto, _
                                                                  Me.ST_LoginOperatoreAssegnato) & _
                                    "; " & CampoRubrica
                    '
                    SwInviaMessaggioAOperatore = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                                                             CampoRubrica, _
                                                                                             CampoRubricaCC, _
                                                                                             CampoRubricaCCN, _
                                                                                             MessaggioDaInviareHTML, _
                                                                                             MessaggioDaInviareTXT, _
                                                                                             SwStanzaCorretta, _
                                                                                             SwInviaMail)
                Else
                    SwInviaMessaggioAOperatore = True
                End If
            Else
                SwInviaMessaggioAOperatore = True
            End If
        Else
            ' The operator pass is treated as successful when no template could be computed.
            SwInviaMessaggioAOperatore = True
        End If

        ' Invio alle Persone in Condivisione
        '---------------------------------------------------------------------------
        TipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
        ' Shared-persons pass. It is the only pass that checks for an empty address set before
        ' enqueuing.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        '
        If CalcolaTemplateTicketCorrente(TipoEvento, _
                                         Me.ST_TipoOggetto, _
                                         TipoInvio, _
                                         NomeTemplateNonUtilizzato, _
                                         CorrettoConWarning, _
                                         SwStanzaCorretta, _
                                         CampoRubrica, _
                                         CampoRubricaCC, _
                                         CampoRubricaCCN, _
                                         TemplateHTML, _
                                         TemplateTXT, _
                                         CampoSoggetto, _
                                         CampoAllegati) = True Then
            '
            If Not (NomeTemplateNonUtilizzato) Then
                If Not (CorrettoConWarning) Then
                    '
                    MessaggioDaInviareHTML = EspandiTemplate(TemplateHTML, _
                                                             CampoSoggetto, _
                                                             CampoAllegati, _
                                                             SwStanzaCorretta)
                    ' Both bodies are expanded before the share list is read, so the list affects
                    ' only the recipients, not the message text.
                    MessaggioDaInviareTXT = EspandiTemplate(TemplateTXT, _
                                                            CampoSoggetto, _
                                                            CampoAllegati, _
                                                            SwStanzaCorretta)
                    ' AggiungiCondivisioniChiamataACampoInvio takes no arguments. Its
                    ' trimmed-or-not result is tested below before it is added to the TO list.
                    CorrenteCampoRubricaCC = AggiungiCondivisioniChiamataACampoInvio()
                    '
                    If CorrenteCampoRubricaCC.Trim <> "" Then
                        ' Prepended only when non-blank, so an empty share list leaves the
                        ' template TO untouched. For example, shares "S" with a template TO of "B"
                        ' give "S; B"; with no shares the list stays "B".
                        CampoRubrica = CorrenteCampoRubricaCC & "; " & CampoRubrica
                    End If
                    '
                    If Not (CampoRubrica.Trim = "") Or _
                       Not (CampoRubricaCC.Trim = "") Or _
                       Not (CampoRubricaCCN.Trim = "") Then
                        ' The message is queued only if at least one of TO, CC or CCN contains
                        ' non-blank text after trimming. With all three blank, there is nobody to
                        ' send to and the enqueue call is skipped.
                        SwInviaMessaggioACondivisione = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                                                                    CampoRubrica, _
                                                                                                    CampoRubricaCC, _
                                                                                                    CampoRubricaCCN, _
                                                                                                    MessaggioDaInviareHTML, _
                                                                                                    MessaggioDaInviareTXT, _
                                                                                                    SwStanzaCorretta, _
                                                                                                    SwInviaMail)
                    Else
                        ' Having no recipients at all is treated as a success, not a failure.
                        SwInviaMessaggioACondivisione = True
                    End If
                Else
                    SwInviaMessaggioACondivisione = True
                End If
            Else
                SwInviaMessaggioACondivisione = True
            End If
        Else
            ' A failed template computation for the shared-persons pass also counts as success.
            SwInviaMessaggioACondivisione = True
        End If
        '
        If SwInviaMessaggioATutti _
            And SwInviaMessaggioAUtente _
            And SwInviaMessaggioAGruppo _
            And SwInviaMessaggioAOperatore _
            And SwInviaMessaggioACondivisione Then
            '
            Corretto = True
        Else
            ' The result is the And of the five outcome flags. For example, if only the group
            ' enqueue returns False, the method returns False, even though the enqueue calls for
            ' the other four passes were still made.
            Corretto = False
        End If
        '
        Return Corretto
        '
    End Function
    '
    '=======================================================================
    Public Function InviaMessaggi_TicketRimozioneDisapprovazioneERiapertura( _
                        ByVal SIDTipoChiamata As SqlGuid, _
                        ByVal AnnoRiferimento As SqlInt16, _
                        ByVal NumeroChiamata As SqlInt32, _
                        ByVal LoginOperatoreRimozioneDisapprovazione As SqlString, _
                        ByVal ValorePrecedente_StatusChiamata As StatusChiamata, _
                        ByVal ValorePrecedente_DataApprovazione As SqlDateTime, _
                        ByVal ValorePrecedente_LoginOperatoreApprovazione As String, _
                        ByVal ValorePrecedente_SIDTipoSoluzione1 As System.Guid, _
                        ByVal ValorePrecedente_SIDTipoSoluzione2 As System.Guid, _
                        ByVal ValorePrecedente_SIDTipoSoluzione3 As System.Guid, _
                        ByVal ValorePrecedente_NoteSoluzione As String, _
                        ByVal ValorePrecedente_DataChiusura As SqlDateTime, _
                        ByVal ValorePrecedente_LoginOperatoreChiusura As String, _
                        ByVal TestoWorkinfo As SqlString, _
                        ByVal SwPublic As SqlBoolean) As Boolean
        '
        Dim TipoEvento As MailTipoEvento = MailTipoEvento.TICKET_RIMOZIONE_DISAPPROVAZIONE_E_RIAPERTURA
        ' InviaMessaggi_TicketRimozioneDisapprovazioneERiapertura runs the same five-pass flow as
        ' InviaMessaggi_TicketRimozioneApprovazione, using the event
        ' TICKET_RIMOZIONE_DISAPPROVAZIONE_E_RIAPERTURA. It also records a larger set of previous
        ' values covering approval, solution and closure.
        Dim TipoInvio As MailTipoInvio
        ' Set only after all five passes. No pass ends the method early.
        Dim Corretto As Boolean = False
        Dim NomeTemplateNonUtilizzato As Boolean = False
        Dim CorrettoConWarning As Boolean = False
        ' As in the approval-removal method, these three flags come from
        ' CalcolaTemplateTicketCorrente and decide, pass by pass, whether anything is expanded and
        ' queued.
        Dim SwStanzaCorretta As Boolean = False
        '
        Dim CampoRubrica As String = ""
        ' The TO, CC and CCN locals are reused by every pass. Each pass works on whatever
        ' CalcolaTemplateTicketCorrente leaves in them.
        Dim CampoRubricaCC As String = ""
        Dim CampoRubricaCCN As String = ""
        Dim TemplateHTML As String = ""
        Dim TemplateTXT As String = ""
        Dim CampoSoggetto As String = ""
        Dim CampoAllegati As String = ""
        Dim MessaggioDaInviareHTML As String = ""
        Dim MessaggioDaInviareTXT As String = ""
        '
        Dim SwInviaMessaggioATutti As Boolean = True
        ' The outcome flags default to True. Only a False from an enqueue call can turn one of
        ' them False.
        Dim SwInviaMessaggioAUtente As Boolean = True
        Dim SwInviaMessaggioAGruppo As Boolean = True
        Dim SwInviaMessaggioAOperatore As Boolean = True
        Dim SwInviaMessaggioACondivisione As Boolean = True
        ' Read once and reused by every enqueue call in this method.
        Dim SwInviaMail As Boolean = InviaMailSubito()
        ' Holds the share list of the last pass, which ends up in the TO field rather than in CC.
        Dim CorrenteCampoRubricaCC As String = ""


        '---------------------------------------------------------------------------
        ' Operazioni preliminari
        '---------------------------------------------------------------------------
        ST_SIDTipoChiamata_internal = SIDTipoChiamata
        ' The ticket key is stored before the argument-less reload below, so the reload has the
        ' key in place.
        ST_AnnoRiferimento_internal = AnnoRiferimento
        ST_NumeroChiamata_internal = NumeroChiamata
        '
        CaricaDatiCorrentiTicketSupporto()
        '
        ST_LoginOperatoreApprovazione_internal = LoginOperatoreRimozioneDisapprovazione
        '
        ST_VP_StatusChiamata_internal = ValorePrecedente_StatusChiamata
        ' The operator login removing the disapproval was written into the approval-login field
        ' just above, after the reload. All previous values are also assigned after the reload, so
        ' these fields hold the caller's arguments whatever the reload wrote.
        ST_VP_DataApprovazione_internal = ValorePrecedente_DataApprovazione
        ST_VP_LoginOperatoreApprovazione_internal = ValorePrecedente_LoginOperatoreApprovazione
        ' The previous solution type ids arrive here as System.Guid. InviaMessaggi_TicketChiusura
        ' assigns the same fields from SqlGuid arguments.
        ST_VP_SIDTipoSoluzione1_internal = ValorePrecedente_SIDTipoSoluzione1
        ST_VP_SIDTipoSoluzione2_internal = ValorePrecedente_SIDTipoSoluzione2
        ST_VP_SIDTipoSoluzione3_internal = ValorePrecedente_SIDTipoSoluzione3
        ' The previous solution notes, closure date and closure login are recorded only by this
        ' method and, for the notes, by InviaMessaggi_TicketChiusura. The approval-removal method
        ' leaves them unassigned.
        ST_VP_NoteSoluzione_internal = ValorePrecedente_NoteSoluzione
        ST_VP_DataChiusura_internal = ValorePrecedente_DataChiusura
        ST_VP_LoginOperatoreChiusura_internal = ValorePrecedente_LoginOperatoreChiusura
        '
        ' Invio personalizzato
        '---------------------------------------------------------------------------
        TipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO
        ' As in the approval-removal method, NascondiNotePrivate runs again before each pass's
        ' template computation, using that pass's send kind.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        '
        If CalcolaTemplateTicketCorrente(TipoEvento, _
                                         Me.ST_TipoOggetto, _
                                         TipoInvio, _
                                         NomeTemplateNonUtilizzato, _
                                         CorrettoConWarning, _
                                         SwStanzaCorretta, _
                                         CampoRubrica, _
                                         CampoRubricaCC, _
                                         CampoRubricaCCN, _
                                         TemplateHTML, _
                                         TemplateTXT, _
                                         CampoSoggetto, _
                                         CampoAllegati) = True Then
            '
            If Not (NomeTemplateNonUtilizzato) Then
                ' Expansion and enqueuing require a True template result, a template that is in
                ' use, and no warning. Every other outcome leaves this pass's flag True.
                If Not (CorrettoConWarning) Then
                    '
                    MessaggioDaInviareHTML = EspandiTemplate(TemplateHTML, _
                                                             CampoSoggetto, _
                                                             CampoAllegati, _
                                                             SwStanzaCorretta)
                    ' The custom pass queues the message with the template's own TO, CC and CCN.
                    ' It adds no computed addresses.
                    MessaggioDaInviareTXT = EspandiTemplate(TemplateTXT, _
                                                            CampoSoggetto, _
                                                            CampoAllegati, _
                                                            SwStanzaCorretta)
                    '
                    SwInviaMessaggioATutti = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                                                         CampoRubrica, _
                                                                                         CampoRubricaCC, _
                                                                                         CampoRubricaCCN, _
                                                                                         MessaggioDaInviareHTML, _
                                                                                         MessaggioDaInviareTXT, _
                                                                                         SwStanzaCorretta, _
                                                                                         SwInviaMail)
                Else
                    SwInviaMessaggioATutti = True
                End If
            Else
                SwInviaMessaggioATutti = True
            End If
        Else
            ' A failed template computation for the custom pass counts as success.
            SwInviaMessaggioATutti = True
        End If

        ' Invio al Utente
        '---------------------------------------------------------------------------
        TipoInvio = MailTipoInvio.INVIO_A_UTENTE
        ' User pass. The alternative address and the workstation address are added in front of the
        ' template TO.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        '
        If CalcolaTemplateTicketCorrente(TipoEvento, _
                                         Me.ST_TipoOggetto, _
                                         TipoInvio, _
                                         NomeTemplateNonUtilizzato, _
                                         CorrettoConWarning, _
                                         SwStanzaCorretta, _
                                         CampoRubrica, _
                                         CampoRubricaCC, _
                                         CampoRubricaCCN, _
                                         TemplateHTML, _
                                         TemplateTXT, _
                                         CampoSoggetto, _
                                         CampoAllegati) = True Then
            '
            If Not (NomeTemplateNonUtilizzato) Then
                If Not (CorrettoConWarning) Then
                    '
                    MessaggioDaInviareHTML = EspandiTemplate(TemplateHTML, _
                                                             CampoSoggetto, _
                                                             CampoAllegati, _
                                                             SwStanzaCorretta)
                    MessaggioDaInviareTXT = EspandiTemplate(TemplateTXT, _
                                                            CampoSoggetto, _
                                                            CampoAllegati, _
                                                            SwStanzaCorretta)
                    '
                    If Me.ST_EmailContattoAlternativo.Trim <> "" Then
                        ' The alternative address goes first, then the template TO. For example, "
                        ' A " and "B" give "A; B".
                        CampoRubrica = Me.ST_EmailContattoAlternativo.Trim & "; " & CampoRubrica
                    End If
                    '
                    If Me.STC_SIDPostazioneContatto <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                        ' When the workstation id is not GUID_NULLO, its address goes in front of
                        ' both, giving "P; A; B". A failed or empty lookup yields "; A; B".
                        CampoRubrica = Me.EspandiIndirizzoTOPostazioneContatto(Me.GB_SIDOrganizzazione, Me.STC_SIDPostazioneContatto) & _
                                        "; " & CampoRubrica
                    End If
                    '
                    SwInviaMessaggioAUtente = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                                                          CampoRubrica, _
                                                                                          CampoRubricaCC, _
                                                                                          CampoRubricaCCN, _
                                                                                          MessaggioDaInviareHTML, _
                                                                                          MessaggioDaInviareTXT, _
                                                                                          SwStanzaCorretta, _
                                                                                          SwInviaMail)
                Else
                    SwInviaMessaggioAUtente = True
                End If
            Else
                SwInviaMessaggioAUtente = True
            End If
        Else
            ' A failed user template computation counts as success.
            SwInviaMessaggioAUtente = True
        End If

        ' Invio al Gruppo di Supporto
        '---------------------------------------------------------------------------
        TipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
        ' Support group pass. The group expansion is prepended to the TO list without a test for
        ' empty text.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        '
        If CalcolaTemplateTicketCorrente(TipoEvento, _
                                         Me.ST_TipoOggetto, _
                                         TipoInvio, _
                                         NomeTemplateNonUtilizzato, _
                                         CorrettoConWarning, _
                                         SwStanzaCorretta, _
                                         CampoRubrica, _
                                         CampoRubricaCC, _
                                         CampoRubricaCCN, _
                                         TemplateHTML, _
                                         TemplateTXT, _
                                         CampoSoggetto, _
                                         CampoAllegati) = True Then
            '
            If Not (NomeTemplateNonUtilizzato) Then
                If Not (CorrettoConWarning) Then
                    '
                    MessaggioDaInviareHTML = EspandiTemplate(TemplateHTML, _
                                                             CampoSoggetto, _
                                                             CampoAllegati, _
                                                             SwStanzaCorretta)
                    MessaggioDaInviareTXT = EspandiTemplate(TemplateTXT, _
                                                            CampoSoggetto, _
                                                            CampoAllegati, _
                                                            SwStanzaCorretta)
                    '
                    CampoRubrica = Me.EspandiIndirizzoTOGruppoSupporto(Me.GB_SIDOrganizzazione, _
                                                                       Me.ST_SIDTipoGruppoSupporto1, _
                                                                       Me.ST_SIDTipoGruppoSupporto2, _
                                                                       Me.ST_SIDGruppoSupporto) & _
                                    "; " & CampoRubrica
                    ' TO now reads group expansion, "; ", template TO. The message is queued even
                    ' when all address fields are blank.
                    SwInviaMessaggioAGruppo = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                                                          CampoRubrica, _
                                                                                          CampoRubricaCC, _
                                                                                          CampoRubricaCCN, _
                                                                                          MessaggioDaInviareHTML, _
                                                                                          MessaggioDaInviareTXT, _
                                                                                          SwStanzaCorretta, _
                                                                                          SwInviaMail)
                Else
                    SwInviaMessaggioAGruppo = True
                End If
            Else
                SwInviaMessaggioAGruppo = True
            End If
        Else
            SwInviaMessaggioAGruppo = True
        End If

        ' Invio al Operatore
        '---------------------------------------------------------------------------
        TipoInvio = MailTipoInvio.INVIO_A_OPERATORE
        ' Operator pass. The assigned operator login is included in the address expansion.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        '
        If CalcolaTemplateTicketCorrente(TipoEvento, _
                                         Me.ST_TipoOggetto, _
                                         TipoInvio, _
                                         NomeTemplateNonUtilizzato, _
                                         CorrettoConWarning, _
                                         SwStanzaCorretta, _
                                         CampoRubrica, _
                                         CampoRubricaCC, _
                                         CampoRubricaCCN, _
                                         TemplateHTML, _
                                         TemplateTXT, _
                                         CampoSoggetto, _
                                         CampoAllegati) = True Then
            '
            If Not (NomeTemplateNonUtilizzato) Then
                If Not (CorrettoConWarning) Then
                    '
                    MessaggioDaInviareHTML = EspandiTemplate(TemplateHTML, _
                                                             CampoSoggetto, _
                                                             CampoAllegati, _
                                                             SwStanzaCorretta)
                    ' After expansion, the operator addresses are prepended unconditionally. An
                    ' empty expansion therefore leaves a leading "; ".
                    MessaggioDaInviareTXT = EspandiTemplate(TemplateTXT, _
                                                            CampoSoggetto, _
                                                            CampoAllegati, _
                                                            SwStanzaCorretta)
                    '
                    CampoRubrica = Me.EspandiIndirizzoTOOperatore(Me.GB_SIDOrganizzazione, _
                                                                  Me.ST_SIDTipoGruppoSupporto1, _
                                                                  Me.ST_SIDTipoGruppoSupporto2, _
                                                                  Me.ST_SIDGruppoSupporto, _
                                                                  Me.ST_LoginOperatoreAssegnato) & _
                                    "; " & CampoRubrica
                    '
                    SwInviaMessaggioAOperatore = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                                                             CampoRubrica, _
                                                                                             CampoRubricaCC, _
                                                                                             CampoRubricaCCN, _
                                                                                             MessaggioDaInviareHTML, _
                                                                                             MessaggioDaInviareTXT, _
                                                                                             SwStanzaCorretta, _
                                                                                             SwInviaMail)
                Else
                    SwInviaMessaggioAOperatore = True
                End If
            Else
                SwInviaMessaggioAOperatore = True
            End If
        Else
            SwInviaMessaggioAOperatore = True
        End If

        ' Invio alle Persone in Condivisione
        '---------------------------------------------------------------------------
        TipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
        ' Shared-persons pass. Nothing is queued when TO, CC and CCN are all blank.
        NascondiNotePrivate(TipoInvio, TestoWorkinfo, SwPublic)
        '
        If CalcolaTemplateTicketCorrente(TipoEvento, _
                                         Me.ST_TipoOggetto, _
                                         TipoInvio, _
                                         NomeTemplateNonUtilizzato, _
                                         CorrettoConWarning, _
                                         SwStanzaCorretta, _
                                         CampoRubrica, _
                                         CampoRubricaCC, _
                                         CampoRubricaCCN, _
                                         TemplateHTML, _
                                         TemplateTXT, _
                                         CampoSoggetto, _
                                         CampoAllegati) = True Then
            '
            If Not (NomeTemplateNonUtilizzato) Then
                If Not (CorrettoConWarning) Then
                    '
                    MessaggioDaInviareHTML = EspandiTemplate(TemplateHTML, _
                                                             CampoSoggetto, _
                                                             CampoAllegati, _
                                                             SwStanzaCorretta)
                    MessaggioDaInviareTXT = EspandiTemplate(TemplateTXT, _
                                                            CampoSoggetto, _
                                                            CampoAllegati, _
                                                            SwStanzaCorretta)
                    ' The share list is added to the TO field, and only when it is non-blank.
                    CorrenteCampoRubricaCC = AggiungiCondivisioniChiamataACampoInvio()
                    '
                    If CorrenteCampoRubricaCC.Trim <> "" Then
                        ' Shares "S" and template TO "B" give "S; B". With no shares, the TO list
                        ' is left unchanged.
                        CampoRubrica = CorrenteCampoRubricaCC & "; " & CampoRubrica
                    End If
                    '
                    If Not (CampoRubrica.Trim = "") Or _
                       Not (CampoRubricaCC.Trim = "") Or _
                       Not (CampoRubricaCCN.Trim = "") Then
                        ' This pass reaches the enqueue call only if at least one address field
                        ' contains non-blank text.
                        SwInviaMessaggioACondivisione = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                                                                    CampoRubrica, _
                                                                                                    CampoRubricaCC, _
                                                                                                    CampoRubricaCCN, _
                                                                                                    MessaggioDaInviareHTML, _
                                                                                                    MessaggioDaInviareTXT, _
                                                                                                    SwStanzaCorretta, _
                                                                                                    SwInviaMail)
                    Else
                        ' No recipients counts as success.
                        SwInviaMessaggioACondivisione = True
                    End If
                Else
                    SwInviaMessaggioACondivisione = True
                End If
            Else
                SwInviaMessaggioACondivisione = True
            End If
        Else
            SwInviaMessaggioACondivisione = True
        End If
        '
        If SwInviaMessaggioATutti _
            And SwInviaMessaggioAUtente _
            And SwInviaMessaggioAGruppo _
            And SwInviaMessaggioAOperatore _
            And SwInviaMessaggioACondivisione Then
            '
            Corretto = True
        Else
            ' The result is False as soon as any of the five enqueue calls has returned False. A
            ' skipped pass never causes False.
            Corretto = False
        End If
        '
        Return Corretto
        '
    End Function
    '
    '=======================================================================
    Public Function InviaMessaggi_TicketChiusura( _
                ByVal SIDTipoChiamata As SqlGuid, _
                ByVal AnnoRiferimento As SqlInt16, _
                ByVal NumeroChiamata As SqlInt32, _
                ByVal ValorePrecedente_StatusChiamata As StatusChiamata, _
                ByVal ValorePrecedente_SIDTipoSoluzione1 As SqlGuid, _
                ByVal ValorePrecedente_SIDTipoSoluzione2 As SqlGuid, _
                ByVal ValorePrecedente_SIDTipoSoluzione3 As SqlGuid, _
                ByVal ValorePrecedente_NoteSoluzione As SqlString, _
                ByVal ValorePrecedente_PercentualeCompletamento As SqlByte) As Boolean
        ' 
        Dim TipoEvento As MailTipoEvento = MailTipoEvento.TICKET_CHIUSURA
        ' InviaMessaggi_TicketChiusura runs the same five passes for TICKET_CHIUSURA. It never
        ' calls NascondiNotePrivate and takes no workinfo text or public flag. Its previous values
        ' cover status, solution types, solution notes and completion percentage, and it assigns
        ' no approval fields.
        Dim TipoInvio As MailTipoInvio
        ' Set only after the last pass. No pass returns early.
        Dim Corretto As Boolean = False
        Dim NomeTemplateNonUtilizzato As Boolean = False
        Dim CorrettoConWarning As Boolean = False
        ' As in the other two methods, this flag goes from the template computation to both
        ' expansions and to the enqueue call of the same pass.
        Dim SwStanzaCorretta As Boolean = False
        '
        Dim CampoRubrica As String = ""
        ' The CC and CCN lists reach each enqueue call as the template computation left them. Only
        ' the TO list gets computed addresses prepended.
        Dim CampoRubricaCC As String = ""
        Dim CampoRubricaCCN As String = ""
        Dim TemplateHTML As String = ""
        Dim TemplateTXT As String = ""
        Dim CampoSoggetto As String = ""
        Dim CampoAllegati As String = ""
        Dim MessaggioDaInviareHTML As String = ""
        Dim MessaggioDaInviareTXT As String = ""
        '
        Dim SwInviaMessaggioATutti As Boolean = True
        ' Outcome flags start True. Skipped passes and passes with no recipients keep them True.
        Dim SwInviaMessaggioAUtente As Boolean = True
        Dim SwInviaMessaggioAGruppo As Boolean = True
        Dim SwInviaMessaggioAOperatore As Boolean = True
        Dim SwInviaMessaggioACondivisione As Boolean = True
        ' Evaluated once, so all five enqueue calls of this closure receive the same value.
        Dim SwInviaMail As Boolean = InviaMailSubito()
        ' Receives the share list in the last pass; that list is prepended to the TO field.
        Dim CorrenteCampoRubricaCC As String = ""


        '---------------------------------------------------------------------------
        ' Operazioni preliminari
        '---------------------------------------------------------------------------
        ST_SIDTipoChiamata_internal = SIDTipoChiamata
        ' The key is assigned before the parameterless reload so that the right ticket is in place
        ' when it runs.
        ST_AnnoRiferimento_internal = AnnoRiferimento
        ST_NumeroChiamata_internal = NumeroChiamata
        '
        CaricaDatiCorrentiTicketSupporto()
        '
        ST_VP_StatusChiamata_internal = ValorePrecedente_StatusChiamata
        ' All previous values are assigned after the reload, so they hold the caller's arguments.
        ' Here the solution type ids arrive as SqlGuid and the notes as SqlString.
        ST_VP_SIDTipoSoluzione1_internal = ValorePrecedente_SIDTipoSoluzione1
        ST_VP_SIDTipoSoluzione2_internal = ValorePrecedente_SIDTipoSoluzione2
        ST_VP_SIDTipoSoluzione3_internal = ValorePrecedente_SIDTipoSoluzione3
        ST_VP_NoteSoluzione_internal = ValorePrecedente_NoteSoluzione
        ' The previous completion percentage arrives as SqlByte, so its type allows 0 to 255 or
        ' Null. The code applies no narrower range.
        ST_VP_PercentualeCompletamento_internal = ValorePrecedente_PercentualeCompletamento
        '
        ' Invio personalizzato
        '---------------------------------------------------------------------------
        TipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO
        '
        If CalcolaTemplateTicketCorrente(TipoEvento, _
                                         Me.ST_TipoOggetto, _
                                         TipoInvio, _
                                         NomeTemplateNonUtilizzato, _
                                         CorrettoConWarning, _
                                         SwStanzaCorretta, _
                                         CampoRubrica, _
                                         CampoRubricaCC, _
                                         CampoRubricaCCN, _
                                         TemplateHTML, _
                                         TemplateTXT, _
                                         CampoSoggetto, _
                                         CampoAllegati) = True Then
            '
            If Not (NomeTemplateNonUtilizzato) Then
                ' Enqueuing needs a True template result, a template in use and no warning.
                ' Otherwise the custom outcome stays True.
                If Not (CorrettoConWarning) Then
                    '
                    MessaggioDaInviareHTML = EspandiTemplate(TemplateHTML, _
                                                             CampoSoggetto, _
                                                             CampoAllegati, _
                                                             SwStanzaCorretta)
                    ' The custom pass sends to the template's TO, CC and CCN only.
                    MessaggioDaInviareTXT = EspandiTemplate(TemplateTXT, _
                                                            CampoSoggetto, _
                                                            CampoAllegati, _
                                                            SwStanzaCorretta)
                    '
                    SwInviaMessaggioATutti = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                                                         CampoRubrica, _
                                                                                         CampoRubricaCC, _
                                                                                         CampoRubricaCCN, _
                                                                                         MessaggioDaInviareHTML, _
                                                                                         MessaggioDaInviareTXT, _
                                                                                         SwStanzaCorretta, _
                                                                                         SwInviaMail)
                Else
                    SwInviaMessaggioATutti = True
                End If
            Else
                SwInviaMessaggioATutti = True
            End If
        Else
            ' A failed custom template computation counts as success here as well.
            SwInviaMessaggioATutti = True
        End If

        ' Invio al Utente
        '---------------------------------------------------------------------------
        TipoInvio = MailTipoInvio.INVIO_A_UTENTE
        '
        If CalcolaTemplateTicketCorrente(TipoEvento, _
                                         Me.ST_TipoOggetto, _
                                         TipoInvio, _
                                         NomeTemplateNonUtilizzato, _
                                         CorrettoConWarning, _
                                         SwStanzaCorretta, _
                                         CampoRubrica, _
                                         CampoRubricaCC, _
                                         CampoRubricaCCN, _
                                         TemplateHTML, _
                                         TemplateTXT, _
                                         CampoSoggetto, _
                                         CampoAllegati) = True Then
            '
            If Not (NomeTemplateNonUtilizzato) Then
                ' The user pass follows the same three checks before anything is expanded.
                If Not (CorrettoConWarning) Then
                    '
                    MessaggioDaInviareHTML = EspandiTemplate(TemplateHTML, _
                                                             CampoSoggetto, _
                                                             CampoAllegati, _
                                                             SwStanzaCorretta)
                    MessaggioDaInviareTXT = EspandiTemplate(TemplateTXT, _
                                                            CampoSoggetto, _
                                                            CampoAllegati, _
                                                            SwStanzaCorretta)
                    '
                    If Me.ST_EmailContattoAlternativo.Trim <> "" Then
                        ' The alternative address is prepended first. " A " before template TO "B"
                        ' gives "A; B".
                        CampoRubrica = Me.ST_EmailContattoAlternativo.Trim & "; " & CampoRubrica
                    End If
                    '
                    If Me.STC_SIDPostazioneContatto <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                        ' The workstation address is prepended last, so it comes first in the
                        ' list: "P; A; B". It is added only when the workstation id is not
                        ' GUID_NULLO.
                        CampoRubrica = Me.EspandiIndirizzoTOPostazioneContatto(Me.GB_SIDOrganizzazione, Me.STC_SIDPostazioneContatto) & _
                                        "; " & CampoRubrica
                    End If
                    '
                    SwInviaMessaggioAUtente = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                                                          CampoRubrica, _
                                                                                          CampoRubricaCC, _
                                                                                          CampoRubricaCCN, _
                                                                                          MessaggioDaInviareHTML, _
                                                                                          MessaggioDaInviareTXT, _
                                                                                          SwStanzaCorretta, _
                                                                                          SwInviaMail)
                Else
                    SwInviaMessaggioAUtente = True
                End If
            Else
                SwInviaMessaggioAUtente = True
            End If
        Else
            ' A failed user template computation counts as success.
            SwInviaMessaggioAUtente = True
        End If

        ' Invio al Gruppo di Supporto
        '---------------------------------------------------------------------------
        TipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
        '
        If CalcolaTemplateTicketCorrente(TipoEvento, _
                                         Me.ST_TipoOggetto, _
                                         TipoInvio, _
                                         NomeTemplateNonUtilizzato, _
                                         CorrettoConWarning, _
                                         SwStanzaCorretta, _
                                         CampoRubrica, _
                                         CampoRubricaCC, _
                                         CampoRubricaCCN, _
                                         TemplateHTML, _
                                         TemplateTXT, _
                                         CampoSoggetto, _
                                         CampoAllegati) = True Then
            '
            If Not (NomeTemplateNonUtilizzato) Then
                ' Group pass. The three checks decide whether group addresses are computed at all.
                If Not (CorrettoConWarning) Then
                    '
                    MessaggioDaInviareHTML = EspandiTemplate(TemplateHTML, _
                                                             CampoSoggetto, _
                                                             CampoAllegati, _
                                                             SwStanzaCorretta)
                    MessaggioDaInviareTXT = EspandiTemplate(TemplateTXT, _
                                                            CampoSoggetto, _
                                                            CampoAllegati, _
                                                            SwStanzaCorretta)
                    '
                    CampoRubrica = Me.EspandiIndirizzoTOGruppoSupporto(Me.GB_SIDOrganizzazione, _
                                                                       Me.ST_SIDTipoGruppoSupporto1, _
                                                                       Me.ST_SIDTipoGruppoSupporto2, _
                                                                       Me.ST_SIDGruppoSupporto) & _
                                    "; " & CampoRubrica
                    ' The group expansion has been prepended without an emptiness test, and the
                    ' enqueue call follows even if every address field is blank.
                    SwInviaMessaggioAGruppo = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                                                          CampoRubrica, _
                                                                                          CampoRubricaCC, _
                                                                                          CampoRubricaCCN, _
                                                                                          MessaggioDaInviareHTML, _
                                                                                          MessaggioDaInviareTXT, _
                                                                                          SwStanzaCorretta, _
                                                                                          SwInviaMail)
                Else
                    SwInviaMessaggioAGruppo = True
                End If
            Else
                SwInviaMessaggioAGruppo = True
            End If
        Else
            ' A failed group template computation counts as success.
            SwInviaMessaggioAGruppo = True
        End If

        ' Invio al Operatore
        '---------------------------------------------------------------------------
        TipoInvio = MailTipoInvio.INVIO_A_OPERATORE
        '
        If CalcolaTemplateTicketCorrente(TipoEvento, _
                                         Me.ST_TipoOggetto, _
                                         TipoInvio, _
                                         NomeTemplateNonUtilizzato, _
                                         CorrettoConWarning, _
                                         SwStanzaCorretta, _
                                         CampoRubrica, _
                                         CampoRubricaCC, _
                                         CampoRubricaCCN, _
                                         TemplateHTML, _
                                         TemplateTXT, _
                                         CampoSoggetto, _
                                         CampoAllegati) = True Then
            '
            If Not (NomeTemplateNonUtilizzato) Then
                ' Operator pass. Once the checks pass, the operator expansion is prepended to the
                ' TO list unconditionally.
                If Not (CorrettoConWarning) Then
                    '
                    MessaggioDaInviareHTML = EspandiTemplate(TemplateHTML, _
                                                             CampoSoggetto, _
                                                             CampoAllegati, _
                                                             SwStanzaCorretta)
                    MessaggioDaInviareTXT = EspandiTemplate(TemplateTXT, _
                                                            CampoSoggetto, _
                                                            CampoAllegati, _
                                                            SwStanzaCorretta)
                    '
                    CampoRubrica = Me.EspandiIndirizzoTOOperatore(Me.GB_SIDOrganizzazione, _
                                                                  Me.ST_SIDTipoGruppoSupporto1, _
                                                                  Me.ST_SIDTipoGruppoSupporto2, _
                                                                  Me.ST_SIDGruppoSupporto, _
                                                                  Me.ST_LoginOperatoreAssegnato) & _
                                    "; " & CampoRubrica
                    '
                    SwInviaMessaggioAOperatore = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                                                             CampoRubrica, _
                                                                                             CampoRubricaCC, _
                                                                                             CampoRubricaCCN, _
                                                                                             MessaggioDaInviareHTML, _
                                                                                             MessaggioDaInviareTXT, _
                                                                                             SwStanzaCorretta, _
                                                                                             SwInviaMail)
                Else
                    SwInviaMessaggioAOperatore = True
                End If
            Else
                SwInviaMessaggioAOperatore = True
            End If
        Else
            ' A failed operator template computation counts as success.
            SwInviaMessaggioAOperatore = True
        End If

        ' Invio alle Persone in Condivisione
        '---------------------------------------------------------------------------
        TipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
        '
        If CalcolaTemplateTicketCorrente(TipoEvento, _
                                         Me.ST_TipoOggetto, _
                                         TipoInvio, _
                                         NomeTemplateNonUtilizzato, _
                                         CorrettoConWarning, _
                                         SwStanzaCorretta, _
                                         CampoRubrica, _
                                         CampoRubricaCC, _
                                         CampoRubricaCCN, _
                                         TemplateHTML, _
                                         TemplateTXT, _
                                         CampoSoggetto, _
                                         CampoAllegati) = True Then
            '
            If Not (NomeTemplateNonUtilizzato) Then
                ' Shared-persons pass. Bodies are expanded first, then the share list is read.
                If Not (CorrettoConWarning) Then
                    '
                    MessaggioDaInviareHTML = EspandiTemplate(TemplateHTML, _
                                                             CampoSoggetto, _
                                                             CampoAllegati, _
                                                             SwStanzaCorretta)
                    MessaggioDaInviareTXT = EspandiTemplate(TemplateTXT, _
                                                            CampoSoggetto, _
                                                            CampoAllegati, _
                                                            SwStanzaCorretta)
                    ' The share list is fetched from the current object's state with no arguments.
                    CorrenteCampoRubricaCC = AggiungiCondivisioniChiamataACampoInvio()
                    '
                    If CorrenteCampoRubricaCC.Trim <> "" Then
                        ' The share list is prepended only when non-blank, so an empty list leaves
                        ' the template TO as it is.
                        CampoRubrica = CorrenteCampoRubricaCC & "; " & CampoRubrica
                    End If
                    '
                    If Not (CampoRubrica.Trim = "") Or _
                       Not (CampoRubricaCC.Trim = "") Or _
                       Not (CampoRubricaCCN.Trim = "") Then
                        ' The message is queued only if at least one of TO, CC or CCN contains
                        ' non-blank text.
                        SwInviaMessaggioACondivisione = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                                                                                    CampoRubrica, _
                                                                                                    CampoRubricaCC, _
                                                                                                    CampoRubricaCCN, _
                                                                                                    MessaggioDaInviareHTML, _
                                                                                                    MessaggioDaInviareTXT, _
                                                                                                    SwStanzaCorretta, _
                                                                                                    SwInviaMail)
                    Else
                        ' Having no recipients counts as success.
                        SwInviaMessaggioACondivisione = True
                    End If
                Else
                    SwInviaMessaggioACondivisione = True
                End If
            Else
                SwInviaMessaggioACondivisione = True
            End If
        Else
            SwInviaMessaggioACondivisione = True
        End If
        '
        If SwInviaMessaggioATutti _
            And SwInviaMessaggioAUtente _
            And SwInviaMessaggioAGruppo _
            And SwInviaMessaggioAOperatore _
            And SwInviaMessaggioACondivisione Then
            '
            Corretto = True
        Else
            ' The closure result is the And of the five outcome flags. One False from an enqueue
            ' call is enough to make it False.
            Corretto = False
        End If
        '
        Return Corretto
        '
    End Function
    '
    '=======================================================================
    Public Function EspandiIndirizzoTOPostazioneContatto( _
                ByVal SIDOrganizzazione As SqlGuid, _
                ByVal SIDPostazioneContatto As SqlGuid) As String
        ' EspandiIndirizzoTOPostazioneContatto returns the trimmed eMail of the workstation
        ' matching both ids. It returns "" when no row matches, when the column is NULL, or when
        ' opening the reader throws. The user pass of each method prepends this result to the TO
        ' list.
        Dim CmdSQL As SqlCommand
        Dim DrTemp As SqlDataReader
        Dim EmailIndirizzo As String = ""
        ' The statement is built from constant text only. Both ids go in as typed uniqueidentifier
        ' parameters and are never concatenated into the SQL.
        Dim SelectSQL As String
        Dim MsgErrore As String
        ' Becomes True only when ExecuteReader throws. In that case DrTemp is still Nothing and
        ' the read block below must be skipped.
        Dim StanzaInErrore As Boolean

        '
        CmdSQL = Nothing
        ' Every local starts from a known value, so the error path can return an empty address
        ' without reading anything.
        DrTemp = Nothing
        SelectSQL = ""
        MsgErrore = ""
        StanzaInErrore = False
        '
        SelectSQL = "select eMail"
        ' The row is matched on the organisation id together with the workstation id, so the same
        ' workstation id under another organisation returns nothing.
        SelectSQL = SelectSQL & " from Postazioni"
        SelectSQL = SelectSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
        SelectSQL = SelectSQL & "   and SIDPostazione = @SIDPostazione"
        '
        ' Creazione comando
        '
        CmdSQL = New SqlCommand(SelectSQL, ConnessioneSQL_internal)
        ' The command joins the shared transaction and therefore runs in the same unit of work as
        ' the caller's other statements on this connection.
        CmdSQL.Transaction = TransazioneSQL_internal
        '
        ' Preparazione del comando e dei parametri
        '
        CmdSQL.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = SIDOrganizzazione
        ' A SqlGuid.Null argument is sent as a NULL parameter. Under the default ANSI_NULLS
        ' behaviour, an equality test against NULL matches no row, so the method then returns "".
        CmdSQL.Parameters.Add("@SIDPostazione", SqlDbType.UniqueIdentifier).Value = SIDPostazioneContatto
        '
        ' Esecuzione comando
        '
        Try
            ' The Try covers only opening the reader. Reading the rows and closing the reader
            ' happen after it.
            DrTemp = CmdSQL.ExecuteReader()
            '
        Catch ExceptionSQL As Exception
            ' Any exception type takes this path, not only SqlException.
            StanzaInErrore = True
            MsgErrore = ExceptionSQL.Message & " (EspandiIndirizzoTOPostazioneContatto - 0001)"
            ' The exception text, with a fixed suffix naming this method, is sent to the caller's
            ' client through the SqlPipe. The exception itself is not rethrown, so the method goes
            ' on to return the empty address.
            sqlP_internal.Send(MsgErrore.ToString)
        End Try

        '
        If Not StanzaInErrore Then
            ' Reached only when the reader was opened successfully.
            With DrTemp
                ' With no rows, the loop is skipped and EmailIndirizzo keeps its initial "".
                If .HasRows() Then
                    ' If several rows match, each one overwrites EmailIndirizzo, so the last row
                    ' read wins. The query has no ORDER BY, so which row comes last is not fixed.
                    Do While .Read
                        ' A NULL eMail column is read as "", so the reader is always closed
                        ' below.
                        If .IsDBNull(0) Then
                            EmailIndirizzo = ""
                        Else
                            EmailIndirizzo = .GetString(0).Trim
                        End If
                    Loop
                End If
                ' Closed whether or not rows were found. The shared connection cannot run its next
                ' command while this reader is still open.
                .Close()
            End With
            ' The address has already been copied into EmailIndirizzo, so dropping the closed
            ' reader loses nothing.
            DrTemp = Nothing
        End If
        '
        Return EmailIndirizzo
        '
    End Function

End Class
