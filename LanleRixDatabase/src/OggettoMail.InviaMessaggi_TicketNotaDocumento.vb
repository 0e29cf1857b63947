' Queues notification e-mails for three ticket events: a note added, a document added and a
' document removed. Each public method stores the ticket key and event details in instance fields
' and calls CaricaDatiCorrentiTicketSupporto. It then works through five audiences in a fixed
' order: INVIO_PERSONALIZZATO, INVIO_A_UTENTE, INVIO_A_GRUPPO_SUPPORTO, INVIO_A_OPERATORE and
' INVIO_A_PERSONE_IN_CONDIVISIONE. For each audience it calls NascondiNotePrivate and
' CalcolaTemplateTicketCorrente, and, when a message is due, EspandiTemplate twice and then
' Esegui_SPMailAggiungiMessaggioACodaInUscita. A method returns True unless one of its queue calls
' returns False, and audiences that send nothing count as successes.
Option Strict Off
Option Explicit On


Partial Friend Class OggettoMail

    ''' <summary>
    ''' Written only by the note method, from LoginOperatoreInserimentoNota, just before the ticket
    ''' data is loaded. It stays on the instance after the call returns, and nothing in these
    ''' methods reads it back.
    ''' </summary>
    Dim ST_UltimaWorkinfoInseritaLoginOperatore_internal As SqlTypes.SqlString

    ''' <summary>
    ''' Written by both document methods. The insertion method receives a System.Guid, which is
    ''' converted to SqlGuid on assignment; the removal method already receives a SqlGuid.
    ''' </summary>
    Dim ST_UltimoDocumentoInseritoORimossoSIDDocumento_internal As SqlTypes.SqlGuid
    ''' <summary>
    ''' Document name for the latest insertion or removal. The note method leaves this field
    ''' untouched, so after a note event it still holds the last document event's value.
    ''' </summary>
    Dim ST_UltimoDocumentoInseritoORimossoNomeFile_internal As SqlTypes.SqlString
    ''' <summary>
    ''' Both document methods receive the operator login as a plain String and store it in this
    ''' SqlString field through an implicit conversion, which Option Strict Off permits.
    ''' </summary>
    Dim ST_UltimoDocumentoInseritoORimossoLoginOperatore_internal As SqlTypes.SqlString

#Region "Codice vecchio non utilizzare"
    ''' <summary>
    ''' Note-added event. For INVIO_PERSONALIZZATO, INVIO_A_UTENTE and
    ''' INVIO_A_PERSONE_IN_CONDIVISIONE, the block runs only when SwPublic is True at the test that
    ''' follows NascondiNotePrivate. The support-group and operator blocks have no such test, so
    ''' they are processed whatever SwPublic holds.
    ''' </summary>
    Public Function InviaMessaggi_TicketInserimentoNota(ByRef StringaErroreInvioPosta As SqlTypes.SqlString, ByVal SIDTipoChiamata As SqlTypes.SqlGuid, ByVal AnnoRiferimento As SqlTypes.SqlInt16, ByVal NumeroChiamata As SqlTypes.SqlInt32, ByVal LoginOperatoreInserimentoNota As SqlTypes.SqlString, ByVal TestoWorkinfo As SqlTypes.SqlString, ByVal SwPublic As SqlTypes.SqlBoolean) As Boolean
        Dim TipoEventoCorrente As MailTipoEvento
        Dim InviaMailAsincrono As Boolean

        Dim NotificaSuccessoTicke As Boolean

        Dim IsHTML As Boolean
        Dim SwNotificaErrore As Boolean

        Dim Destinatari As String
        Dim DestCC As String
        Dim DestCCN As String

        Dim TemplateMessaggioTicket As String
        Dim TemplateMessaggioTrack As String
        Dim TemplateIntestazione As String
        Dim TemplatePiePagina As String

        Dim CorpoMessaggioTicket As String
        Dim CorpoMessaggioTrack As String

        Dim SuccessoTicket As Boolean

        Dim GestioneTicketPerUtente As Boolean
        Dim GestioneTicketPerGruppoSupporto As Boolean
        Dim GestioneTicketPerOperatore As Boolean
        Dim GestioneTicketCondivisioneChiamata As Boolean

        Dim CC_CondivisioneChiamata As String

        ' One event type serves all five template lookups; only the MailTipoInvio changes from
        ' block to block.
        TipoEventoCorrente = MailTipoEvento.TICKET_INSERIMENTO_NOTA

        ' Default result; the combined test at the end overwrites it.
        InviaMessaggi_TicketInserimentoNota = False
        SwNotificaErrore = False
        NotificaSuccessoTicke = False
        IsHTML = False
        Destinatari = ""
        DestCC = ""
        DestCCN = ""
        TemplateMessaggioTicket = ""
        TemplateMessaggioTrack = ""
        TemplateIntestazione = ""
        TemplatePiePagina = ""
        CorpoMessaggioTicket = ""
        CorpoMessaggioTrack = ""
        ' Starts True so that a block skipped entirely, because SwPublic is False, still counts as
        ' a success in the final test.
        SuccessoTicket = True

        ' The four per-audience outcomes also start True. When SwPublic is False, the
        ' INVIO_A_UTENTE and sharing blocks are bypassed, and these initial values are what
        ' reaches the final And.
        GestioneTicketPerUtente = True
        GestioneTicketPerGruppoSupporto = True
        GestioneTicketPerOperatore = True
        GestioneTicketCondivisioneChiamata = True

        ' Read once per event. Every queue call in this method receives the same value, so all
        ' audiences of one note are queued the same way.
        InviaMailAsincrono = InviaMailSubito()

        CC_CondivisioneChiamata = ""

        ' Copies the ticket key into instance fields. Because they are overwritten on every call,
        ' a previous event's key on the same instance does not carry over into the load below.
        ST_SIDTipoChiamata_internal = SIDTipoChiamata
        ST_AnnoRiferimento_internal = AnnoRiferimento
        ST_NumeroChiamata_internal = NumeroChiamata
        ' Only the note path writes this login; the document fields keep whatever the last
        ' document event stored.
        ST_UltimaWorkinfoInseritaLoginOperatore_internal = LoginOperatoreInserimentoNota

        'carica le informazioni della chiamata fissate nel database (dati corrente della chiamata    informazioni corrente nel database ST_..)
        CaricaDatiCorrentiTicketSupporto()

        'eventuale invio messaggi mail per il ticket per utente
        'stabilisce se le note private vanno visualizzate o meno
        Dim CorrenteMailTipoInvio As MailTipoInvio
        ' The first block uses the recipient lists exactly as the template lookup returns them and
        ' adds no addresses of its own.
        CorrenteMailTipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO
        ' The call is repeated with a different MailTipoInvio before each audience, so its effect
        ' can differ per audience even though TestoWorkinfo and SwPublic are passed unchanged each
        ' time.
        NascondiNotePrivate(CorrenteMailTipoInvio, TestoWorkinfo, SwPublic)
        ' A False value skips both the template lookup and the send for this audience, and
        ' SuccessoTicket keeps its initial True.
        If SwPublic = True Then
            've: calcola template utente; coinvolgimento; destinatari; templatemessaggioTicket; templatemessaggioTrack; dest CC; dest CCN; Inviamail

            If CalcolaTemplateTicketCorrente(TipoEventoCorrente, ST_TipoOggetto, CorrenteMailTipoInvio, SwNotificaErrore, NotificaSuccessoTicke, IsHTML, Destinatari, DestCC, DestCCN, TemplateMessaggioTicket, TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina) = True Then
                ' When CalcolaTemplateTicketCorrente returns True, it has supplied the flags,
                ' lists and templates passed to it. A set SwNotificaErrore or
                ' NotificaSuccessoTicke means no mail goes to this audience, and the block still
                ' counts as a success.
                If SwNotificaErrore = False And NotificaSuccessoTicke = False Then
                    ' The ticket body and the track body come from separate templates but share
                    ' the same header, footer and IsHTML flag.
                    CorpoMessaggioTicket = EspandiTemplate(TemplateMessaggioTicket, TemplateIntestazione, TemplatePiePagina, IsHTML)
                    CorpoMessaggioTrack = EspandiTemplate(TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina, IsHTML)

                    ' Passes GUID_NULLO as the first argument, and the Boolean result becomes the
                    ' outcome for this audience.
                    SuccessoTicket = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatari, DestCC, DestCCN, CorpoMessaggioTicket, CorpoMessaggioTrack, IsHTML, InviaMailAsincrono)
                Else
                    SuccessoTicket = True
                End If
            Else
                ' Having no template for this event and audience is treated as nothing to send,
                ' not as a failure.
                SuccessoTicket = True
            End If

        End If

        'eventuale invio messaggi mail per il ticket per contatto
        'stabilisce se le note private vanno visualizzate o meno
        CorrenteMailTipoInvio = MailTipoInvio.INVIO_A_UTENTE
        NascondiNotePrivate(CorrenteMailTipoInvio, TestoWorkinfo, SwPublic)
        If SwPublic = True Then
            've: calcola template utente; coinvolgimento; destinatari; templatemessaggioTicket; templatemessaggioTrack; dest CC; dest CCN; Inviamail

            If CalcolaTemplateTicketCorrente(TipoEventoCorrente, ST_TipoOggetto, CorrenteMailTipoInvio, SwNotificaErrore, NotificaSuccessoTicke, IsHTML, Destinatari, DestCC, DestCCN, TemplateMessaggioTicket, TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina) = True Then
                If SwNotificaErrore = False And NotificaSuccessoTicke = False Then
                    CorpoMessaggioTicket = EspandiTemplate(TemplateMessaggioTicket, TemplateIntestazione, TemplatePiePagina, IsHTML)
                    CorpoMessaggioTrack = EspandiTemplate(TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina, IsHTML)

                    ' Addresses are added by prepending them with a "; " separator. For example,
                    ' Destinatari "A" and an alternative contact " B " give "B; A". If the
                    ' postazione below then expands to "C", the list becomes "C; B; A". With
                    ' Destinatari empty, the result is "B; " with a trailing separator.
                    If (ST_EmailContattoAlternativo.Trim <> "") Then
                        Destinatari = ST_EmailContattoAlternativo.Trim & "; " & Destinatari
                    End If

                    ' A STC_SIDPostazioneContatto equal to GUID_NULLO means no postazione address
                    ' is added.
                    If STC_SIDPostazioneContatto <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                        Destinatari = EspandiIndirizzoTOPostazioneContatto(GB_SIDOrganizzazione, STC_SIDPostazioneContatto) & "; " & Destinatari
                    End If

                    ' Queued with the merged To list, while DestCC and DestCCN stay as the lookup
                    ' returned them.
                    GestioneTicketPerUtente = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatari, DestCC, DestCCN, CorpoMessaggioTicket, CorpoMessaggioTrack, IsHTML, InviaMailAsincrono)
                Else
                    GestioneTicketPerUtente = True
                End If
            Else
                GestioneTicketPerUtente = True
            End If
        End If

        'eventuale invio messaggi mail per il ticket per gruppo supporto
        CorrenteMailTipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
        ' NascondiNotePrivate still runs for this audience, but nothing in this block tests
        ' SwPublic, so the support group is processed for public and private notes alike.
        NascondiNotePrivate(CorrenteMailTipoInvio, TestoWorkinfo, SwPublic)
        've: calcola template coinvolgimento; destinatari; templatemessaggioTicket; templatemessaggioTrack; dest CC; dest CCN; Inviamail
        If CalcolaTemplateTicketCorrente(TipoEventoCorrente, ST_TipoOggetto, CorrenteMailTipoInvio, SwNotificaErrore, NotificaSuccessoTicke, IsHTML, Destinatari, DestCC, DestCCN, TemplateMessaggioTicket, TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina) = True Then
            If SwNotificaErrore = False And NotificaSuccessoTicke = False Then
                CorpoMessaggioTicket = EspandiTemplate(TemplateMessaggioTicket, TemplateIntestazione, TemplatePiePagina, IsHTML)
                CorpoMessaggioTrack = EspandiTemplate(TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina, IsHTML)
                ' Prepended without a blank test. An empty group expansion with Destinatari "A"
                ' yields "; A". The group-type and group SIDs are read from the loaded ST_ fields.
                Destinatari = EspandiIndirizzoTOGruppoSupporto(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto) & "; " & Destinatari
                GestioneTicketPerGruppoSupporto = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatari, DestCC, DestCCN, CorpoMessaggioTicket, CorpoMessaggioTrack, IsHTML, InviaMailAsincrono)
            Else
                GestioneTicketPerGruppoSupporto = True
            End If
        Else
            GestioneTicketPerGruppoSupporto = True
        End If

        'eventuale invio messaggi mail per il ticket per operatore
        'stabilisce se le note private vanno visualizzate o meno
        CorrenteMailTipoInvio = MailTipoInvio.INVIO_A_OPERATORE
        ' Like the group block, this one has no SwPublic test.
        NascondiNotePrivate(CorrenteMailTipoInvio, TestoWorkinfo, SwPublic)

        've: calcola template coinvolgimento; destinatari; templatemessaggioTicket; templatemessaggioTrack; dest CC; dest CCN; Inviamail
        If CalcolaTemplateTicketCorrente(TipoEventoCorrente, ST_TipoOggetto, CorrenteMailTipoInvio, SwNotificaErrore, NotificaSuccessoTicke, IsHTML, Destinatari, DestCC, DestCCN, TemplateMessaggioTicket, TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina) = True Then
            If SwNotificaErrore = False And NotificaSuccessoTicke = False Then
                CorpoMessaggioTicket = EspandiTemplate(TemplateMessaggioTicket, TemplateIntestazione, TemplatePiePagina, IsHTML)
                CorpoMessaggioTrack = EspandiTemplate(TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina, IsHTML)
                ' Uses the same prepending as the group block, plus the assigned operator login as
                ' an extra argument; again there is no blank test on the expanded list.
                Destinatari = EspandiIndirizzoTOOperatore(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto, ST_LoginOperatoreAssegnato) & "; " & Destinatari
                GestioneTicketPerOperatore = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatari, DestCC, DestCCN, CorpoMessaggioTicket, CorpoMessaggioTrack, IsHTML, InviaMailAsincrono)
            Else
                GestioneTicketPerOperatore = True
            End If
        Else
            GestioneTicketPerOperatore = True
        End If

        'eventuale invio messaggi mail per il ticket per utenti interessati alla condivisione chiamata
        'stabilisce se le note private vanno visualizzate o meno
        CorrenteMailTipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
        ' Last audience. It is the only one whose queue call depends on any recipient list being
        ' non-blank.
        NascondiNotePrivate(CorrenteMailTipoInvio, TestoWorkinfo, SwPublic)
        If SwPublic = True Then
            've: calcola template utente; coinvolgimento; destinatari; templatemessaggioTicket; templatemessaggioTrack; dest CC; dest CCN; Inviamail

            If CalcolaTemplateTicketCorrente(TipoEventoCorrente, ST_TipoOggetto, CorrenteMailTipoInvio, SwNotificaErrore, NotificaSuccessoTicke, IsHTML, Destinatari, DestCC, DestCCN, TemplateMessaggioTicket, TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina) = True Then
                If SwNotificaErrore = False And NotificaSuccessoTicke = False Then
                    CorpoMessaggioTicket = EspandiTemplate(TemplateMessaggioTicket, TemplateIntestazione, TemplatePiePagina, IsHTML)
                    CorpoMessaggioTrack = EspandiTemplate(TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina, IsHTML)

                    ' Reached only when a message is due, so the sharing list is not built when
                    ' the lookup returns False or a notification flag is set.
                    CC_CondivisioneChiamata = AggiungiCondivisioniChiamataACampoInvio()

                    ' Unlike the group and operator lists, the sharing list is merged only when it
                    ' is not blank. An empty result therefore leaves Destinatari unchanged instead
                    ' of adding a bare "; ".
                    If CC_CondivisioneChiamata.Trim <> "" Then
                        Destinatari = CC_CondivisioneChiamata & "; " & Destinatari
                    End If

                    ' If To, CC and CCN are all blank after trimming, the queue call is skipped
                    ' and the block counts as a success. For example, empty template lists with no
                    ' sharers queue nothing and return True here.
                    If Destinatari.Trim <> "" Or DestCC.Trim <> "" Or DestCCN.Trim <> "" Then
                        GestioneTicketCondivisioneChiamata = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatari, DestCC, DestCCN, CorpoMessaggioTicket, CorpoMessaggioTrack, IsHTML, InviaMailAsincrono)
                    Else
                        GestioneTicketCondivisioneChiamata = True
                    End If
                Else
                    GestioneTicketCondivisioneChiamata = True
                End If
            Else
                GestioneTicketCondivisioneChiamata = True
            End If
        End If

        ' All five outcomes are combined with And, so a single failing audience makes the method
        ' return False. Nothing here undoes messages already queued by the other blocks.
        If (SuccessoTicket = True And GestioneTicketPerUtente = True And GestioneTicketPerGruppoSupporto = True And GestioneTicketPerOperatore = True And GestioneTicketCondivisioneChiamata = True) Then
            InviaMessaggi_TicketInserimentoNota = True
        Else
            InviaMessaggi_TicketInserimentoNota = False
        End If

    End Function
#End Region

#Region "Codice corrente"

    ''' <summary>
    ''' Document-added event. Here TestoWorkinfo and SwPublic are only passed to NascondiNotePrivate
    ''' and never tested, so every audience goes through the template lookup. The SIDDocumento
    ''' System.Guid is stored as a SqlGuid. The method returns True unless one of its queue calls
    ''' returns False.
    ''' </summary>
    Public Function InviaMessaggi_TicketInserimentoDocumento(ByVal SIDTipoChiamata As SqlTypes.SqlGuid, ByVal AnnoRiferimento As SqlTypes.SqlInt16, ByVal NumeroChiamata As SqlTypes.SqlInt32, ByVal SIDDocumento As System.Guid, ByVal NomeDocumento As SqlTypes.SqlString, ByVal LoginOperatoreInserimentoDocumento As String, ByVal TestoWorkinfo As SqlTypes.SqlString, ByVal SwPublic As SqlTypes.SqlBoolean) As Boolean
        'dim new
        Dim TipoEventoCorrente As MailTipoEvento
        Dim InviaMailAsincrono As Boolean

        Dim NotificaSuccessoTicke As Boolean

        Dim IsHTML As Boolean
        Dim SwNotificaErrore As Boolean

        Dim Destinatari As String
        Dim DestCC As String
        Dim DestCCN As String

        Dim TemplateMessaggioTicket As String
        Dim TemplateMessaggioTrack As String
        Dim TemplateIntestazione As String
        Dim TemplatePiePagina As String

        Dim CorpoMessaggioTicket As String
        Dim CorpoMessaggioTrack As String

        Dim SuccessoTicket As Boolean

        Dim GestioneTicketPerUtente As Boolean
        Dim GestioneTicketPerGruppoSupporto As Boolean
        Dim GestioneTicketPerOperatore As Boolean
        Dim GestioneTicketCondivisioneChiamata As Boolean

        'aggiunta 070110
        Dim CC_CondivisioneChiamata As String
        '

        TipoEventoCorrente = MailTipoEvento.TICKET_INSERIMENTO_DOCUMENTO

        ' Default result, replaced by the combined outcome at the end.
        InviaMessaggi_TicketInserimentoDocumento = False
        SwNotificaErrore = False
        NotificaSuccessoTicke = False
        IsHTML = False
        Destinatari = ""
        DestCC = ""
        DestCCN = ""
        TemplateMessaggioTicket = ""
        TemplateMessaggioTrack = ""
        TemplateIntestazione = ""
        TemplatePiePagina = ""
        CorpoMessaggioTicket = ""
        CorpoMessaggioTrack = ""
        ' This and the four flags below start True, so an audience that sends nothing leaves a
        ' success behind.
        SuccessoTicket = True

        GestioneTicketPerUtente = True
        GestioneTicketPerGruppoSupporto = True
        GestioneTicketPerOperatore = True
        GestioneTicketCondivisioneChiamata = True

        ' Read once, so all five queue calls for this document event share the same value.
        InviaMailAsincrono = InviaMailSubito()

        'aggiunta 070110
        CC_CondivisioneChiamata = ""

        'carica le informazioni della chiamata fissate nel database (dati corrente della chiamata    informazioni corrente nel database ST_..)
        ST_SIDTipoChiamata_internal = SIDTipoChiamata
        ' Year and number complete the ticket key begun on the line above, and all of it is
        ' overwritten before the load so that no earlier event's key is reused.
        ST_AnnoRiferimento_internal = AnnoRiferimento
        ST_NumeroChiamata_internal = NumeroChiamata
        ' The parameter is a System.Guid here, converted implicitly to SqlGuid when stored.
        ST_UltimoDocumentoInseritoORimossoSIDDocumento_internal = SIDDocumento
        ST_UltimoDocumentoInseritoORimossoNomeFile_internal = NomeDocumento
        ' A String login stored in a SqlString field.
        ST_UltimoDocumentoInseritoORimossoLoginOperatore_internal = LoginOperatoreInserimentoDocumento
        ' Runs after all six assignments, in the same position as in the note method, so the load
        ' and every block below start with this event's key and document fields in place.
        CaricaDatiCorrentiTicketSupporto()

        'eventuale invio messaggi mail per il ticket per contatto
        'stabilisce se le note private vanno visualizzate o meno
        Dim CorrenteMailTipoInvio As MailTipoInvio
        ' As in the note method, this block adds no addresses beyond those returned by the
        ' template lookup.
        CorrenteMailTipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO
        ' The SwPublic value is not tested after this call anywhere in this method.
        NascondiNotePrivate(CorrenteMailTipoInvio, TestoWorkinfo, SwPublic)

        've: calcola template coinvolgimento; destinatari; templatemessaggioTicket; templatemessaggioTrack; dest CC; dest CCN; Inviamail
        If CalcolaTemplateTicketCorrente(TipoEventoCorrente, ST_TipoOggetto, CorrenteMailTipoInvio, SwNotificaErrore, NotificaSuccessoTicke, IsHTML, Destinatari, DestCC, DestCCN, TemplateMessaggioTicket, TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina) = True Then
            ' Either notification flag suppresses the mail, and the block is still recorded as a
            ' success.
            If SwNotificaErrore = False And NotificaSuccessoTicke = False Then
                CorpoMessaggioTicket = EspandiTemplate(TemplateMessaggioTicket, TemplateIntestazione, TemplatePiePagina, IsHTML)
                CorpoMessaggioTrack = EspandiTemplate(TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina, IsHTML)

                ' The queue result is this audience's outcome.
                SuccessoTicket = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatari, DestCC, DestCCN, CorpoMessaggioTicket, CorpoMessaggioTrack, IsHTML, InviaMailAsincrono)
            Else
                SuccessoTicket = True
            End If
        Else
            ' A lookup that returns False is treated as nothing to send.
            SuccessoTicket = True
        End If


        'eventuale invio messaggi mail per il ticket per contatto
        'stabilisce se le note private vanno visualizzate o meno
        CorrenteMailTipoInvio = MailTipoInvio.INVIO_A_UTENTE
        ' Same recipient merging as the note method's INVIO_A_UTENTE block, but with no SwPublic
        ' gate.
        NascondiNotePrivate(CorrenteMailTipoInvio, TestoWorkinfo, SwPublic)

        've: calcola template coinvolgimento; destinatari; templatemessaggioTicket; templatemessaggioTrack; dest CC; dest CCN; Inviamail
        If CalcolaTemplateTicketCorrente(TipoEventoCorrente, ST_TipoOggetto, CorrenteMailTipoInvio, SwNotificaErrore, NotificaSuccessoTicke, IsHTML, Destinatari, DestCC, DestCCN, TemplateMessaggioTicket, TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina) = True Then
            If SwNotificaErrore = False And NotificaSuccessoTicke = False Then
                CorpoMessaggioTicket = EspandiTemplate(TemplateMessaggioTicket, TemplateIntestazione, TemplatePiePagina, IsHTML)
                CorpoMessaggioTrack = EspandiTemplate(TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina, IsHTML)

                ' Example: Destinatari "D; E" with alternative contact "F" becomes "F; D; E". The
                ' trimmed value is used, so surrounding spaces do not reach the list.
                If (ST_EmailContattoAlternativo.Trim <> "") Then
                    Destinatari = ST_EmailContattoAlternativo.Trim & "; " & Destinatari
                End If

                ' Skipped when the contact has no postazione, meaning the SID equals GUID_NULLO.
                If STC_SIDPostazioneContatto <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                    Destinatari = EspandiIndirizzoTOPostazioneContatto(GB_SIDOrganizzazione, STC_SIDPostazioneContatto) & "; " & Destinatari
                End If

                ' Sent with the merged To list; CC and CCN are passed unchanged.
                GestioneTicketPerUtente = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatari, DestCC, DestCCN, CorpoMessaggioTicket, CorpoMessaggioTrack, IsHTML, InviaMailAsincrono)
            Else
                GestioneTicketPerUtente = True
            End If
        Else
            GestioneTicketPerUtente = True
        End If

        'eventuale invio messaggi mail per il ticket per gruppo supporto
        CorrenteMailTipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
        ' Group audience; as in every block of this method, the outcome does not depend on
        ' SwPublic.
        NascondiNotePrivate(CorrenteMailTipoInvio, TestoWorkinfo, SwPublic)
        've: calcola template coinvolgimento; destinatari; templatemessaggioTicket; templatemessaggioTrack; dest CC; dest CCN; Inviamail
        If CalcolaTemplateTicketCorrente(TipoEventoCorrente, ST_TipoOggetto, CorrenteMailTipoInvio, SwNotificaErrore, NotificaSuccessoTicke, IsHTML, Destinatari, DestCC, DestCCN, TemplateMessaggioTicket, TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina) = True Then
            If SwNotificaErrore = False And NotificaSuccessoTicke = False Then
                CorpoMessaggioTicket = EspandiTemplate(TemplateMessaggioTicket, TemplateIntestazione, TemplatePiePagina, IsHTML)
                CorpoMessaggioTrack = EspandiTemplate(TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina, IsHTML)
                ' Unconditional prepend: an empty group expansion leaves a leading "; " on the
                ' list.
                Destinatari = EspandiIndirizzoTOGruppoSupporto(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto) & "; " & Destinatari
                GestioneTicketPerGruppoSupporto = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatari, DestCC, DestCCN, CorpoMessaggioTicket, CorpoMessaggioTrack, IsHTML, InviaMailAsincrono)
            Else
                GestioneTicketPerGruppoSupporto = True
            End If
        Else
            GestioneTicketPerGruppoSupporto = True
        End If


        'eventuale invio messaggi mail per il ticket per operatore
        'stabilisce se le note private vanno visualizzate o meno
        CorrenteMailTipoInvio = MailTipoInvio.INVIO_A_OPERATORE
        ' Operator audience, following the same sequence as the group block.
        NascondiNotePrivate(CorrenteMailTipoInvio, TestoWorkinfo, SwPublic)

        've: calcola template coinvolgimento; destinatari; templatemessaggioTicket; templatemessaggioTrack; dest CC; dest CCN; Inviamail
        If CalcolaTemplateTicketCorrente(TipoEventoCorrente, ST_TipoOggetto, CorrenteMailTipoInvio, SwNotificaErrore, NotificaSuccessoTicke, IsHTML, Destinatari, DestCC, DestCCN, TemplateMessaggioTicket, TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina) = True Then
            If SwNotificaErrore = False And NotificaSuccessoTicke = False Then
                CorpoMessaggioTicket = EspandiTemplate(TemplateMessaggioTicket, TemplateIntestazione, TemplatePiePagina, IsHTML)
                CorpoMessaggioTrack = EspandiTemplate(TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina, IsHTML)
                ' Adds the assigned operator's expansion in front of the template recipients, with
                ' no blank test.
                Destinatari = EspandiIndirizzoTOOperatore(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto, ST_LoginOperatoreAssegnato) & "; " & Destinatari
                GestioneTicketPerOperatore = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatari, DestCC, DestCCN, CorpoMessaggioTicket, CorpoMessaggioTrack, IsHTML, InviaMailAsincrono)
            Else
                GestioneTicketPerOperatore = True
            End If
        Else
            GestioneTicketPerOperatore = True
        End If

        'eventuale invio messaggi mail per il ticket per utenti interessati alla condivisione chiamata
        'stabilisce se le note private vanno visualizzate o meno
        CorrenteMailTipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
        ' The sharing audience is the only block here that can skip the queue call because no
        ' recipients remain.
        NascondiNotePrivate(CorrenteMailTipoInvio, TestoWorkinfo, SwPublic)

        've: calcola template coinvolgimento; destinatari; templatemessaggioTicket; templatemessaggioTrack; dest CC; dest CCN; Inviamail
        If CalcolaTemplateTicketCorrente(TipoEventoCorrente, ST_TipoOggetto, CorrenteMailTipoInvio, SwNotificaErrore, NotificaSuccessoTicke, IsHTML, Destinatari, DestCC, DestCCN, TemplateMessaggioTicket, TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina) = True Then
            If SwNotificaErrore = False And NotificaSuccessoTicke = False Then
                CorpoMessaggioTicket = EspandiTemplate(TemplateMessaggioTicket, TemplateIntestazione, TemplatePiePagina, IsHTML)
                CorpoMessaggioTrack = EspandiTemplate(TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina, IsHTML)

                ' Built only when a message is due for this audience.
                CC_CondivisioneChiamata = AggiungiCondivisioniChiamataACampoInvio()

                If CC_CondivisioneChiamata.Trim <> "" Then
                    Destinatari = CC_CondivisioneChiamata & "; " & Destinatari
                End If

                ' With To, CC and CCN all blank, no queue call is made and the audience counts as
                ' a success.
                If Destinatari.Trim <> "" Or DestCC.Trim <> "" Or DestCCN.Trim <> "" Then
                    GestioneTicketCondivisioneChiamata = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatari, DestCC, DestCCN, CorpoMessaggioTicket, CorpoMessaggioTrack, IsHTML, InviaMailAsincrono)
                Else
                    GestioneTicketCondivisioneChiamata = True
                End If
            Else
                GestioneTicketCondivisioneChiamata = True
            End If
        Else
            GestioneTicketCondivisioneChiamata = True
        End If

        ' Any False outcome makes the method return False; messages already queued by earlier
        ' blocks stay queued.
        If (SuccessoTicket = True And GestioneTicketPerUtente = True And GestioneTicketPerGruppoSupporto = True And GestioneTicketPerOperatore = True And GestioneTicketCondivisioneChiamata = True) Then
            InviaMessaggi_TicketInserimentoDocumento = True
        Else
            InviaMessaggi_TicketInserimentoDocumento = False
        End If

    End Function

    ''' <summary>
    ''' Document-removed event. It follows the same sequence as the insertion method, but uses
    ''' TICKET_RIMOZIONE_DOCUMENTO and receives SIDDocumento as a SqlGuid, so no conversion occurs.
    ''' SwPublic is never tested here either. The method returns True unless a queue call returns
    ''' False.
    ''' </summary>
    Public Function InviaMessaggi_TicketRimozioneDocumento(ByVal SIDTipoChiamata As SqlTypes.SqlGuid, ByVal AnnoRiferimento As SqlTypes.SqlInt16, ByVal NumeroChiamata As SqlTypes.SqlInt32, ByVal SIDDocumento As SqlTypes.SqlGuid, ByVal NomeDocumento As SqlTypes.SqlString, ByVal LoginOperatoreRimozioneDocumento As String, ByVal TestoWorkinfo As SqlTypes.SqlString, ByVal SwPublic As SqlTypes.SqlBoolean) As Boolean
        'dim new
        Dim TipoEventoCorrente As MailTipoEvento
        Dim InviaMailAsincrono As Boolean

        Dim NotificaSuccessoTicke As Boolean

        Dim IsHTML As Boolean
        Dim SwNotificaErrore As Boolean

        Dim Destinatari As String
        Dim DestCC As String
        Dim DestCCN As String

        Dim TemplateMessaggioTicket As String
        Dim TemplateMessaggioTrack As String
        Dim TemplateIntestazione As String
        Dim TemplatePiePagina As String

        Dim CorpoMessaggioTicket As String
        Dim CorpoMessaggioTrack As String

        Dim SuccessoTicket As Boolean

        Dim GestioneTicketPerUtente As Boolean
        Dim GestioneTicketPerGruppoSupporto As Boolean
        Dim GestioneTicketPerOperatore As Boolean
        Dim GestioneTicketCondivisioneChiamata As Boolean

        'aggiunta 070110
        Dim CC_CondivisioneChiamata As String
        '

        TipoEventoCorrente = MailTipoEvento.TICKET_RIMOZIONE_DOCUMENTO

        ' Default result; the final combined test replaces it.
        InviaMessaggi_TicketRimozioneDocumento = False
        SwNotificaErrore = False
        NotificaSuccessoTicke = False
        IsHTML = False
        Destinatari = ""
        DestCC = ""
        DestCCN = ""
        TemplateMessaggioTicket = ""
        TemplateMessaggioTrack = ""
        TemplateIntestazione = ""
        TemplatePiePagina = ""
        CorpoMessaggioTicket = ""
        CorpoMessaggioTrack = ""
        ' This and the four flags below start True, so a block that sends nothing does not cause a
        ' False return.
        SuccessoTicket = True

        GestioneTicketPerUtente = True
        GestioneTicketPerGruppoSupporto = True
        GestioneTicketPerOperatore = True
        GestioneTicketCondivisioneChiamata = True

        ' One value shared by all queue calls of this removal event.
        InviaMailAsincrono = InviaMailSubito()

        'aggiunta 070110
        CC_CondivisioneChiamata = ""

        'carica le informazioni della chiamata fissate nel database (dati corrente della chiamata    informazioni corrente nel database ST_..)
        ST_SIDTipoChiamata_internal = SIDTipoChiamata
        ' Completes the ticket key, overwriting any values left by an earlier event on this
        ' instance.
        ST_AnnoRiferimento_internal = AnnoRiferimento
        ST_NumeroChiamata_internal = NumeroChiamata
        ' Already a SqlGuid, so it is stored directly.
        ST_UltimoDocumentoInseritoORimossoSIDDocumento_internal = SIDDocumento
        ST_UltimoDocumentoInseritoORimossoNomeFile_internal = NomeDocumento
        ' A String login converted to SqlString on assignment.
        ST_UltimoDocumentoInseritoORimossoLoginOperatore_internal = LoginOperatoreRimozioneDocumento
        ' Called only after the key and document fields are set, matching the insertion method.
        CaricaDatiCorrentiTicketSupporto()

        'eventuale invio messaggi mail per il ticket per contatto
        'stabilisce se le note private vanno visualizzate o meno
        Dim CorrenteMailTipoInvio As MailTipoInvio
        ' The INVIO_PERSONALIZZATO recipients come solely from the template lookup.
        CorrenteMailTipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO
        ' Its effect on SwPublic is not consulted afterwards in this method.
        NascondiNotePrivate(CorrenteMailTipoInvio, TestoWorkinfo, SwPublic)

        've: calcola template coinvolgimento; destinatari; templatemessaggioTicket; templatemessaggioTrack; dest CC; dest CCN; Inviamail
        If CalcolaTemplateTicketCorrente(TipoEventoCorrente, ST_TipoOggetto, CorrenteMailTipoInvio, SwNotificaErrore, NotificaSuccessoTicke, IsHTML, Destinatari, DestCC, DestCCN, TemplateMessaggioTicket, TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina) = True Then
            ' A set error or success notification flag means no message and a True outcome.
            If SwNotificaErrore = False And NotificaSuccessoTicke = False Then
                CorpoMessaggioTicket = EspandiTemplate(TemplateMessaggioTicket, TemplateIntestazione, TemplatePiePagina, IsHTML)
                CorpoMessaggioTrack = EspandiTemplate(TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina, IsHTML)

                ' The queue result is this audience's outcome.
                SuccessoTicket = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatari, DestCC, DestCCN, CorpoMessaggioTicket, CorpoMessaggioTrack, IsHTML, InviaMailAsincrono)
            Else
                SuccessoTicket = True
            End If
        Else
            ' No template for removal and this audience counts as success.
            SuccessoTicket = True
        End If


        'eventuale invio messaggi mail per il ticket per contatto
        'stabilisce se le note private vanno visualizzate o meno
        CorrenteMailTipoInvio = MailTipoInvio.INVIO_A_UTENTE
        ' User audience, without any SwPublic gate.
        NascondiNotePrivate(CorrenteMailTipoInvio, TestoWorkinfo, SwPublic)

        've: calcola template coinvolgimento; destinatari; templatemessaggioTicket; templatemessaggioTrack; dest CC; dest CCN; Inviamail
        If CalcolaTemplateTicketCorrente(TipoEventoCorrente, ST_TipoOggetto, CorrenteMailTipoInvio, SwNotificaErrore, NotificaSuccessoTicke, IsHTML, Destinatari, DestCC, DestCCN, TemplateMessaggioTicket, TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina) = True Then
            If SwNotificaErrore = False And NotificaSuccessoTicke = False Then
                CorpoMessaggioTicket = EspandiTemplate(TemplateMessaggioTicket, TemplateIntestazione, TemplatePiePagina, IsHTML)
                CorpoMessaggioTrack = EspandiTemplate(TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina, IsHTML)

                ' Prepended trimmed. For example, Destinatari "G" with alternative "H" gives "H;
                ' G".
                If (ST_EmailContattoAlternativo.Trim <> "") Then
                    Destinatari = ST_EmailContattoAlternativo.Trim & "; " & Destinatari
                End If

                ' The postazione address is added only when a postazione SID is present, that is,
                ' not GUID_NULLO.
                If STC_SIDPostazioneContatto <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
                    Destinatari = EspandiIndirizzoTOPostazioneContatto(GB_SIDOrganizzazione, STC_SIDPostazioneContatto) & "; " & Destinatari
                End If

                ' Queued with the merged To list.
                GestioneTicketPerUtente = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatari, DestCC, DestCCN, CorpoMessaggioTicket, CorpoMessaggioTrack, IsHTML, InviaMailAsincrono)
            Else
                GestioneTicketPerUtente = True
            End If
        Else
            GestioneTicketPerUtente = True
        End If

        'eventuale invio messaggi mail per il ticket per gruppo supporto
        CorrenteMailTipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
        ' Group audience; it runs regardless of SwPublic, as in the other methods.
        NascondiNotePrivate(CorrenteMailTipoInvio, TestoWorkinfo, SwPublic)
        've: calcola template coinvolgimento; destinatari; templatemessaggioTicket; templatemessaggioTrack; dest CC; dest CCN; Inviamail
        If CalcolaTemplateTicketCorrente(TipoEventoCorrente, ST_TipoOggetto, CorrenteMailTipoInvio, SwNotificaErrore, NotificaSuccessoTicke, IsHTML, Destinatari, DestCC, DestCCN, TemplateMessaggioTicket, TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina) = True Then
            If SwNotificaErrore = False And NotificaSuccessoTicke = False Then
                CorpoMessaggioTicket = EspandiTemplate(TemplateMessaggioTicket, TemplateIntestazione, TemplatePiePagina, IsHTML)
                CorpoMessaggioTrack = EspandiTemplate(TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina, IsHTML)
                ' Prepended without a blank test, so an empty expansion still adds "; ".
                Destinatari = EspandiIndirizzoTOGruppoSupporto(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto) & "; " & Destinatari
                GestioneTicketPerGruppoSupporto = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatari, DestCC, DestCCN, CorpoMessaggioTicket, CorpoMessaggioTrack, IsHTML, InviaMailAsincrono)
            Else
                GestioneTicketPerGruppoSupporto = True
            End If
        Else
            GestioneTicketPerGruppoSupporto = True
        End If


        'eventuale invio messaggi mail per il ticket per operatore
        'stabilisce se le note private vanno visualizzate o meno
        CorrenteMailTipoInvio = MailTipoInvio.INVIO_A_OPERATORE
        ' Operator audience.
        NascondiNotePrivate(CorrenteMailTipoInvio, TestoWorkinfo, SwPublic)

        've: calcola template coinvolgimento; destinatari; templatemessaggioTicket; templatemessaggioTrack; dest CC; dest CCN; Inviamail
        If CalcolaTemplateTicketCorrente(TipoEventoCorrente, ST_TipoOggetto, CorrenteMailTipoInvio, SwNotificaErrore, NotificaSuccessoTicke, IsHTML, Destinatari, DestCC, DestCCN, TemplateMessaggioTicket, TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina) = True Then
            If SwNotificaErrore = False And NotificaSuccessoTicke = False Then
                CorpoMessaggioTicket = EspandiTemplate(TemplateMessaggioTicket, TemplateIntestazione, TemplatePiePagina, IsHTML)
                CorpoMessaggioTrack = EspandiTemplate(TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina, IsHTML)
                ' Prepends the assigned operator's expansion, built from the same group fields
                ' plus the operator login.
                Destinatari = EspandiIndirizzoTOOperatore(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto, ST_LoginOperatoreAssegnato) & "; " & Destinatari
                GestioneTicketPerOperatore = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatari, DestCC, DestCCN, CorpoMessaggioTicket, CorpoMessaggioTrack, IsHTML, InviaMailAsincrono)
            Else
                GestioneTicketPerOperatore = True
            End If
        Else
            GestioneTicketPerOperatore = True
        End If

        'eventuale invio messaggi mail per il ticket per utenti interessati alla condivisione chiamata
        'stabilisce se le note private vanno visualizzate o meno
        CorrenteMailTipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
        ' Sharing audience, the only one that checks whether any recipient remains.
        NascondiNotePrivate(CorrenteMailTipoInvio, TestoWorkinfo, SwPublic)

        've: calcola template coinvolgimento; destinatari; templatemessaggioTicket; templatemessaggioTrack; dest CC; dest CCN; Inviamail
        If CalcolaTemplateTicketCorrente(TipoEventoCorrente, ST_TipoOggetto, CorrenteMailTipoInvio, SwNotificaErrore, NotificaSuccessoTicke, IsHTML, Destinatari, DestCC, DestCCN, TemplateMessaggioTicket, TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina) = True Then
            If SwNotificaErrore = False And NotificaSuccessoTicke = False Then
                CorpoMessaggioTicket = EspandiTemplate(TemplateMessaggioTicket, TemplateIntestazione, TemplatePiePagina, IsHTML)
                CorpoMessaggioTrack = EspandiTemplate(TemplateMessaggioTrack, TemplateIntestazione, TemplatePiePagina, IsHTML)

                ' Evaluated only when a message is due.
                CC_CondivisioneChiamata = AggiungiCondivisioniChiamataACampoInvio()

                If CC_CondivisioneChiamata.Trim <> "" Then
                    Destinatari = CC_CondivisioneChiamata & "; " & Destinatari
                End If

                ' With every list blank after trimming, the block records success without queuing
                ' anything.
                If Destinatari.Trim <> "" Or DestCC.Trim <> "" Or DestCCN.Trim <> "" Then
                    GestioneTicketCondivisioneChiamata = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, Destinatari, DestCC, DestCCN, CorpoMessaggioTicket, CorpoMessaggioTrack, IsHTML, InviaMailAsincrono)
                Else
                    GestioneTicketCondivisioneChiamata = True
                End If
            Else
                GestioneTicketCondivisioneChiamata = True
            End If
        Else
            GestioneTicketCondivisioneChiamata = True
        End If

        ' One failed queue call among the five makes the removal notification return False.
        If (SuccessoTicket = True And GestioneTicketPerUtente = True And GestioneTicketPerGruppoSupporto = True And GestioneTicketPerOperatore = True And GestioneTicketCondivisioneChiamata = True) Then
            InviaMessaggi_TicketRimozioneDocumento = True
        Else
            InviaMessaggi_TicketRimozioneDocumento = False
        End If

    End Function

#End Region

End Class
