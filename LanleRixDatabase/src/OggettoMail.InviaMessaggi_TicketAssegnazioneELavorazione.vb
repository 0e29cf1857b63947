' Queues notification e-mails for three ticket events: assignment to an operator, start of work
' and stop of work, with one public function per event. Each function stores the ticket keys in
' shared _internal fields and calls CaricaDatiCorrentiTicketSupporto. It then writes the caller's
' previous values into ST_VP_ fields. Next it goes through five recipient kinds in a fixed order:
' custom, user, support group, assigned operator and people sharing the ticket. For each kind it
' calls NascondiNotePrivate, CalcolaTemplateTicketCorrente, EspandiTemplate on subject and body,
' prepends any extra addresses to STMailDest, and ends with
' Esegui_SPMailAggiungiMessaggioACodaInUscita. The result is False only if one of those queue
' calls returned False.
Partial Friend Class OggettoMail
	''' <summary>
	''' Hardware key of the ticket's object. It is copied from ST_SIDOggetto_internal only when the
	''' object type is OGGETTO_HARDWARE, just before CaricaDatiOggettoHardware runs. For any other
	''' type it keeps whatever value it already held.
	''' </summary>
	Private HO_SIDHardware_internal As System.Data.SqlTypes.SqlGuid
	''' <summary>
	''' Status the ticket had before the event, as passed by the caller. Each method assigns it
	''' after CaricaDatiCorrentiTicketSupporto, so it is never taken from the reloaded ticket data.
	''' </summary>
	Private ST_VP_StatusChiamata_internal As StatusChiamata

	''' <summary>
	''' Previous current-assignment login and previous assignee login. Only the assignment method
	''' writes them, so after a start or stop call on the same object they still hold the values
	''' from an earlier assignment call, if any.
	''' </summary>
	Private ST_VP_LoginOperatoreAssegnazioneCorrente_internal, ST_VP_LoginOperatoreAssegnato_internal As System.Data.SqlTypes.SqlString
	''' <summary>
	''' Previous assignment date. The caller's Date is converted to SqlDateTime on assignment, which
	''' throws SqlTypeException for a value outside the SqlDateTime range, such as the default Date
	''' value.
	''' </summary>
	Private ST_VP_DataAssegnazioneCorrente_internal As System.Data.SqlTypes.SqlDateTime
	''' <summary>
	''' Length of the work period that just ended. Only the stop-work method sets it, and it does so
	''' before the ticket data is loaded.
	''' </summary>
	Private ST_DurataPeriodoLavorazioneCorrente_internal As System.TimeSpan

	''' <summary>
	''' Queues the mails for assigning the ticket to an operator. Unlike the start and stop methods,
	''' it also records the previous assignment date and logins. It also selects the current and
	''' previous device key by object type and loads hardware data. Returns True only if every queue
	''' call it made returned True.
	''' </summary>
	Public Function InviaMessaggi_TicketAssegnazioneAOperatore(ByVal SIDTipoChiamata As System.Data.SqlTypes.SqlGuid, ByVal AnnoRiferimento As System.Data.SqlTypes.SqlInt16, ByVal NumeroChiamata As System.Data.SqlTypes.SqlInt32, ByVal ValorePrecedente_StatusChiamata As StatusChiamata, ByVal ValorePrecedente_DataAssegnazioneCorrente As Date, ByVal ValorePrecedente_LoginOperatoreAssegnazioneCorrente As String, ByVal ValorePrecedente_LoginOperatoreAssegnato As String, ByVal TestoWorkinfo As System.Data.SqlTypes.SqlString, ByVal SwPublic As System.Data.SqlTypes.SqlBoolean) As Boolean
		' The same event code is passed, together with ST_TipoOggetto and the current TipoInvio,
		' to each of the five template lookups below.
		Dim CodeEvento As MailTipoEvento = MailTipoEvento.TICKET_ASSEGNAZIONE_A_OPERATORE
		Dim TipoInvio As MailTipoInvio

		Dim SwAllMailInvioAvvenute, SwInviaMailSubito As Boolean
		Dim STMailDest, STMailCC, STMailBCC, STWI_Subject, STWI_TextBody, HTMLVersionString As String
		Dim CallCenterFromMailString As String
		Dim SwTemplateMancante, SwMailScriptata, Email_html As Boolean
		Dim MailAccodataPersonalizzato, MailAccodataUtente, MailAccodataGruppoSupporto, MailAccodataOperatore, MailAccodataCondivisione As Boolean
		Dim STCompleteBody, STCompleteSubject As String
		Dim ListaEMailCondivisa As String

		' Stays False unless the final check finds every recipient flag True.
		SwAllMailInvioAvvenute = False

		' These three flags are reset only here, not between recipient kinds. Each template lookup
		' below is expected to report them afresh.
		SwTemplateMancante = False
		SwMailScriptata = False
		Email_html = False

		' All strings start empty because they are passed into CalcolaTemplateTicketCorrente and
		' read afterwards. This method does not clear them between recipient kinds, so each kind
		' starts from whatever the previous steps left in them.
		STMailDest = String.Empty
		STMailCC = String.Empty
		STMailBCC = String.Empty
		STWI_Subject = String.Empty
		STWI_TextBody = String.Empty
		HTMLVersionString = String.Empty
		CallCenterFromMailString = String.Empty

		STCompleteSubject = String.Empty
		STCompleteBody = String.Empty

		' Every per-kind flag starts True, so a kind that is skipped can never make the overall
		' result False. Only a queue call's return value can set a flag to False.
		MailAccodataPersonalizzato = True
		MailAccodataUtente = True
		MailAccodataGruppoSupporto = True
		MailAccodataOperatore = True
		MailAccodataCondivisione = True

		' Read once and passed to all five queue calls, so every mail of this event gets the same
		' send-now choice.
		SwInviaMailSubito = InviaMailSubito()
		ListaEMailCondivisa = String.Empty

		'assegno in modo che venga usato nel corso di tutta la funzione
		ST_SIDTipoChiamata_internal = SIDTipoChiamata
		' The three keys are written into the shared fields before the load call below, so the
		' load and every later step in this method use this ticket.
		ST_AnnoRiferimento_internal = AnnoRiferimento
		ST_NumeroChiamata_internal = NumeroChiamata
		'estraggo e assegno i dati riguardanti la chiamata corrente
		CaricaDatiCorrentiTicketSupporto()
		'valori precedenti della chiamata (a differenza delle ST_ , non vengono ricaricati)
		ST_VP_StatusChiamata_internal = ValorePrecedente_StatusChiamata
		ST_VP_DataAssegnazioneCorrente_internal = ValorePrecedente_DataAssegnazioneCorrente
		' The two login strings are converted implicitly to SqlString. These fields are assigned
		' only on this path.
		ST_VP_LoginOperatoreAssegnazioneCorrente_internal = ValorePrecedente_LoginOperatoreAssegnazioneCorrente
		ST_VP_LoginOperatoreAssegnato_internal = ValorePrecedente_LoginOperatoreAssegnato

		'se associato ad un PC o ad un servizio Enterprise,
		'estraggo e assegno dati riguardanti solo il device corrente
		Select Case ST_TipoOggetto_internal

			' For hardware, the key is copied and the device data is loaded at once.
			Case TipoOggettoChiamata.OGGETTO_HARDWARE
				HO_SIDHardware_internal = ST_SIDOggetto_internal
				CaricaDatiOggettoHardware()

			' For a workstation or an enterprise service, only the key is copied and no data is
			' loaded here. Any other object type matches no Case and leaves all three keys as they
			' were.
			Case TipoOggettoChiamata.POSTAZIONE
				WS_SIDPostazione_internal = ST_SIDOggetto_internal

			Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
				ES_SIDServizioEnterprise_internal = ST_SIDOggetto_internal

		End Select

		' Makes the same choice for the object the ticket had before, using
		' ST_VP_TipoOggetto_internal and ST_VP_SIDOggetto_internal. This method does not assign
		' those two fields itself; it reads them after CaricaDatiCorrentiTicketSupporto.
		Select Case ST_VP_TipoOggetto_internal

			Case TipoOggettoChiamata.OGGETTO_HARDWARE
				HO_VP_SIDHardware_internal = ST_VP_SIDOggetto_internal
				CaricaDatiOggettoHardware_ValoriPrecedenti()

			Case TipoOggettoChiamata.POSTAZIONE
				WS_VP_SIDPostazione_internal = ST_VP_SIDOggetto_internal

			Case TipoOggettoChiamata.SERVIZIO_ENTERPRISE
				ES_VP_SIDServizioEnterprise_internal = ST_VP_SIDOggetto_internal

		End Select

		'************ INVIO PERSONALIZZATO
		TipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO
		'eventualmente modifica il testo per le mail e il testo generato per il WorkInfo per ridefinire che è nascosto 
		NascondiNotePrivate(TipoInvio, CType(TestoWorkinfo, String), CType(SwPublic, Boolean))

		' The flags, addresses, subject, body, HTML string and sender string are read back from
		' this call's arguments. A False return skips the kind: nothing is queued and
		' MailAccodataPersonalizzato stays True.
		If CalcolaTemplateTicketCorrente(CodeEvento, ST_TipoOggetto, TipoInvio, SwTemplateMancante, SwMailScriptata, Email_html, STMailDest, STMailCC, STMailBCC, STWI_Subject, STWI_TextBody, HTMLVersionString, CallCenterFromMailString) Then

			' Mail is queued only when both flags are clear. Example: SwTemplateMancante False and
			' SwMailScriptata True gives Not False And Not True, which is False, so the Else
			' branch marks the kind as done without queuing.
			If Not SwTemplateMancante And Not SwMailScriptata Then
				' Subject and body are expanded separately with the same HTML string, sender
				' string and Email_html setting.
				STCompleteSubject = EspandiTemplate(STWI_Subject, HTMLVersionString, CallCenterFromMailString, Email_html)
				STCompleteBody = EspandiTemplate(STWI_TextBody, HTMLVersionString, CallCenterFromMailString, Email_html)
				' The custom kind adds no addresses of its own. It queues with STMailDest,
				' STMailCC and STMailBCC as the lookup left them, and the Boolean the queue call
				' returns becomes this kind's result.
				MailAccodataPersonalizzato = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, STMailDest, STMailCC, STMailBCC, STCompleteSubject, STCompleteBody, CType(Email_html, System.Data.SqlTypes.SqlBoolean), SwInviaMailSubito)

			Else
				MailAccodataPersonalizzato = True

			End If

		Else
			' No template result for this kind, so nothing is queued and it counts as done.
			MailAccodataPersonalizzato = True

		End If

		'************ INVIA ALL'UTENTE
		TipoInvio = MailTipoInvio.INVIO_A_UTENTE
		' NascondiNotePrivate runs again with the new TipoInvio, so hiding of private notes is
		' decided per recipient kind. A Null TestoWorkinfo or SwPublic makes the explicit
		' SqlString or SqlBoolean conversion throw SqlNullValueException.
		NascondiNotePrivate(TipoInvio, CType(TestoWorkinfo, String), CType(SwPublic, Boolean))

		If CalcolaTemplateTicketCorrente(CodeEvento, ST_TipoOggetto, TipoInvio, SwTemplateMancante, SwMailScriptata, Email_html, STMailDest, STMailCC, STMailBCC, STWI_Subject, STWI_TextBody, HTMLVersionString, CallCenterFromMailString) Then

			If Not SwTemplateMancante And Not SwMailScriptata Then
				STCompleteSubject = EspandiTemplate(STWI_Subject, HTMLVersionString, CallCenterFromMailString, Email_html)
				STCompleteBody = EspandiTemplate(STWI_TextBody, HTMLVersionString, CallCenterFromMailString, Email_html)
				' Extra addresses are prepended, so the one added last ends up first. Example:
				' template list T, alternative contact A and workstation address W give "A; T" and
				' then "W; A; T".
				If ST_EmailContattoAlternativo.Trim <> String.Empty Then
					STMailDest = ST_EmailContattoAlternativo.Trim & "; " & STMailDest

				End If

				' The workstation's address is added only when the contact's workstation key
				' differs from GUID_NULLO.
				If STC_SIDPostazioneContatto <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
					STMailDest = EspandiIndirizzoTOPostazioneContatto(GB_SIDOrganizzazione, STC_SIDPostazioneContatto) & "; " & STMailDest

				End If
				MailAccodataUtente = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, STMailDest, STMailCC, STMailBCC, STCompleteSubject, STCompleteBody, CType(Email_html, System.Data.SqlTypes.SqlBoolean), SwInviaMailSubito)

			Else
				MailAccodataUtente = True

			End If

		Else
			MailAccodataUtente = True

		End If

		'************ INVIA AL GRUPPO DI SUPPORTO
		TipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
		NascondiNotePrivate(TipoInvio, CType(TestoWorkinfo, String), CType(SwPublic, Boolean))

		' Same lookup, now for the support group kind.
		If CalcolaTemplateTicketCorrente(CodeEvento, ST_TipoOggetto, TipoInvio, SwTemplateMancante, SwMailScriptata, Email_html, STMailDest, STMailCC, STMailBCC, STWI_Subject, STWI_TextBody, HTMLVersionString, CallCenterFromMailString) Then

			If Not SwTemplateMancante And Not SwMailScriptata Then
				STCompleteSubject = EspandiTemplate(STWI_Subject, HTMLVersionString, CallCenterFromMailString, Email_html)
				STCompleteBody = EspandiTemplate(STWI_TextBody, HTMLVersionString, CallCenterFromMailString, Email_html)

				' Support group addresses are resolved from the organization, the two support
				' group type keys and the group key, and are put in front of whatever STMailDest
				' holds. Example: expanded list G and an empty STMailDest give "G; ".
				STMailDest = EspandiIndirizzoTOGruppoSupporto(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto) & "; " & STMailDest
				MailAccodataGruppoSupporto = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, STMailDest, STMailCC, STMailBCC, STCompleteSubject, STCompleteBody, CType(Email_html, System.Data.SqlTypes.SqlBoolean), SwInviaMailSubito)

			Else
				MailAccodataGruppoSupporto = True

			End If

		Else
			MailAccodataGruppoSupporto = True

		End If

		' ******** INVIA ALL'OPERATORE ASSEGNATO
		TipoInvio = MailTipoInvio.INVIO_A_OPERATORE
		NascondiNotePrivate(TipoInvio, CType(TestoWorkinfo, String), CType(SwPublic, Boolean))

		If CalcolaTemplateTicketCorrente(CodeEvento, ST_TipoOggetto, TipoInvio, SwTemplateMancante, SwMailScriptata, Email_html, STMailDest, STMailCC, STMailBCC, STWI_Subject, STWI_TextBody, HTMLVersionString, CallCenterFromMailString) Then

			If Not SwTemplateMancante And Not SwMailScriptata Then
				STCompleteSubject = EspandiTemplate(STWI_Subject, HTMLVersionString, CallCenterFromMailString, Email_html)
				STCompleteBody = EspandiTemplate(STWI_TextBody, HTMLVersionString, CallCenterFromMailString, Email_html)

				' The operator address is resolved from the same organization and group keys plus
				' ST_LoginOperatoreAssegnato, not from the ST_VP_ previous logins saved earlier.
				' It is then prepended like the group list.
				STMailDest = EspandiIndirizzoTOOperatore(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto, ST_LoginOperatoreAssegnato) & "; " & STMailDest
				MailAccodataOperatore = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, STMailDest, STMailCC, STMailBCC, STCompleteSubject, STCompleteBody, CType(Email_html, System.Data.SqlTypes.SqlBoolean), SwInviaMailSubito)

			Else
				MailAccodataOperatore = True

			End If

		Else
			MailAccodataOperatore = True

		End If

		'**********INVIA AI PARTECIPANTI
		TipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
		NascondiNotePrivate(TipoInvio, CType(TestoWorkinfo, String), CType(SwPublic, Boolean))

		' Last lookup, for the people the ticket is shared with.
		If CalcolaTemplateTicketCorrente(CodeEvento, ST_TipoOggetto, TipoInvio, SwTemplateMancante, SwMailScriptata, Email_html, STMailDest, STMailCC, STMailBCC, STWI_Subject, STWI_TextBody, HTMLVersionString, CallCenterFromMailString) Then

			If Not SwTemplateMancante And Not SwMailScriptata Then
				STCompleteSubject = EspandiTemplate(STWI_Subject, HTMLVersionString, CallCenterFromMailString, Email_html)
				STCompleteBody = EspandiTemplate(STWI_TextBody, HTMLVersionString, CallCenterFromMailString, Email_html)
				' The sharing list is fetched only when a template is to be queued. It is
				' prepended only when it is not blank after trimming.
				ListaEMailCondivisa = AggiungiCondivisioniChiamataACampoInvio()
				If ListaEMailCondivisa.Trim <> String.Empty Then
					STMailDest = ListaEMailCondivisa & "; " & STMailDest

				End If

				' Unlike the other kinds, this one queues only if at least one of To, CC or BCC is
				' non-blank after trimming. Example: all three are empty and the sharing list is
				' blank, so no queue call is made and the kind counts as done.
				If STMailDest.Trim <> String.Empty Or STMailCC.Trim <> String.Empty Or STMailBCC.Trim <> String.Empty Then
					MailAccodataCondivisione = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, STMailDest, STMailCC, STMailBCC, STCompleteSubject, STCompleteBody, CType(Email_html, System.Data.SqlTypes.SqlBoolean), SwInviaMailSubito)

				Else
					MailAccodataCondivisione = True

				End If
			Else
				MailAccodataCondivisione = True

			End If
		Else
			MailAccodataCondivisione = True

		End If

		' The overall result is the And of the five flags. Example: four flags True and an
		' operator queue call returning False gives False, while a run that queued nothing gives
		' True.
		If MailAccodataPersonalizzato And MailAccodataUtente And MailAccodataGruppoSupporto And MailAccodataOperatore And MailAccodataCondivisione Then
			SwAllMailInvioAvvenute = True
		Else
			SwAllMailInvioAvvenute = False
		End If
		Return SwAllMailInvioAvvenute

	End Function

	''' <summary>
	''' Queues the mails for the start of work on the ticket. Compared with the assignment method,
	''' it records only the previous status. It loads no device data and does not touch the previous
	''' date or logins, so those fields keep whatever they held before this call.
	''' </summary>
	Public Function InviaMessaggi_TicketAvviaLavorazione(ByVal SIDTipoChiamata As System.Data.SqlTypes.SqlGuid, ByVal AnnoRiferimento As System.Data.SqlTypes.SqlInt16, ByVal NumeroChiamata As System.Data.SqlTypes.SqlInt32, ByVal ValorePrecedente_StatusChiamata As StatusChiamata, ByVal TestoWorkinfo As System.Data.SqlTypes.SqlString, ByVal SwPublic As System.Data.SqlTypes.SqlBoolean) As Boolean
		Dim CodeEvento As MailTipoEvento = MailTipoEvento.TICKET_AVVIO_LAVORAZIONE
		Dim TipoInvio As MailTipoInvio

		Dim SwAllMailInvioAvvenute, SwInviaMailSubito As Boolean
		Dim STMailDest, STMailCC, STMailBCC, STWI_Subject, STWI_TextBody, HTMLVersionString As String
		Dim CallCenterFromMailString As String
		Dim SwTemplateMancante, SwMailScriptata, Email_html As Boolean
		Dim MailAccodataPersonalizzato, MailAccodataUtente, MailAccodataGruppoSupporto, MailAccodataOperatore, MailAccodataCondivisione As Boolean
		Dim STCompleteBody, STCompleteSubject As String
		Dim ListaEMailCondivisa As String

		' Local state starts exactly as in the assignment method, with every per-kind flag True.
		SwAllMailInvioAvvenute = False

		SwTemplateMancante = False
		SwMailScriptata = False
		Email_html = False

		STMailDest = String.Empty
		STMailCC = String.Empty
		STMailBCC = String.Empty
		STWI_Subject = String.Empty
		STWI_TextBody = String.Empty
		HTMLVersionString = String.Empty
		CallCenterFromMailString = String.Empty

		STCompleteSubject = String.Empty
		STCompleteBody = String.Empty

		MailAccodataPersonalizzato = True
		MailAccodataUtente = True
		MailAccodataGruppoSupporto = True
		MailAccodataOperatore = True
		MailAccodataCondivisione = True

		' Computed once and shared by all five queue calls of this event.
		SwInviaMailSubito = InviaMailSubito()
		ListaEMailCondivisa = String.Empty

		'assegno in modo che venga usato nel corso di tutta la funzione
		ST_SIDTipoChiamata_internal = SIDTipoChiamata
		' The keys are stored before the load call so that the load and the steps after it refer
		' to this ticket.
		ST_AnnoRiferimento_internal = AnnoRiferimento
		ST_NumeroChiamata_internal = NumeroChiamata
		'estraggo e assegno i dati riguardanti la chiamata corrente
		CaricaDatiCorrentiTicketSupporto()
		'valori precedenti della chiamata (a differenza delle ST_ , non vengono ricaricati)
		ST_VP_StatusChiamata_internal = ValorePrecedente_StatusChiamata

		'************ INVIO PERSONALIZZATO
		TipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO
		'eventualmente modifica il testo per le mail e il testo generato per il WorkInfo per ridefinire che è nascosto
		NascondiNotePrivate(TipoInvio, CType(TestoWorkinfo, String), CType(SwPublic, Boolean))

		' The five recipient kinds run in the same order and with the same rules as in the
		' assignment method. The only difference here is the event code TICKET_AVVIO_LAVORAZIONE.
		If CalcolaTemplateTicketCorrente(CodeEvento, ST_TipoOggetto, TipoInvio, SwTemplateMancante, SwMailScriptata, Email_html, STMailDest, STMailCC, STMailBCC, STWI_Subject, STWI_TextBody, HTMLVersionString, CallCenterFromMailString) Then

			' A missing template or a scripted mail skips queuing, and the kind still counts as
			' done.
			If Not SwTemplateMancante And Not SwMailScriptata Then
				STCompleteSubject = EspandiTemplate(STWI_Subject, HTMLVersionString, CallCenterFromMailString, Email_html)
				STCompleteBody = EspandiTemplate(STWI_TextBody, HTMLVersionString, CallCenterFromMailString, Email_html)
				MailAccodataPersonalizzato = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, STMailDest, STMailCC, STMailBCC, STCompleteSubject, STCompleteBody, CType(Email_html, System.Data.SqlTypes.SqlBoolean), SwInviaMailSubito)

			Else
				MailAccodataPersonalizzato = True

			End If

		Else
			MailAccodataPersonalizzato = True

		End If

		'************ INVIA ALL'UTENTE
		TipoInvio = MailTipoInvio.INVIO_A_UTENTE
		' Private-note hiding is recomputed for the user kind before its template lookup.
		NascondiNotePrivate(TipoInvio, CType(TestoWorkinfo, String), CType(SwPublic, Boolean))

		If CalcolaTemplateTicketCorrente(CodeEvento, ST_TipoOggetto, TipoInvio, SwTemplateMancante, SwMailScriptata, Email_html, STMailDest, STMailCC, STMailBCC, STWI_Subject, STWI_TextBody, HTMLVersionString, CallCenterFromMailString) Then

			If Not SwTemplateMancante And Not SwMailScriptata Then
				STCompleteSubject = EspandiTemplate(STWI_Subject, HTMLVersionString, CallCenterFromMailString, Email_html)
				STCompleteBody = EspandiTemplate(STWI_TextBody, HTMLVersionString, CallCenterFromMailString, Email_html)
				' The prepend order is the same as for assignment: workstation address first, then
				' the alternative contact, then the template's own addresses.
				If ST_EmailContattoAlternativo.Trim <> String.Empty Then
					STMailDest = ST_EmailContattoAlternativo.Trim & "; " & STMailDest

				End If

				' Applied only when the contact has a workstation key other than GUID_NULLO.
				If STC_SIDPostazioneContatto <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
					STMailDest = EspandiIndirizzoTOPostazioneContatto(GB_SIDOrganizzazione, STC_SIDPostazioneContatto) & "; " & STMailDest

				End If
				MailAccodataUtente = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, STMailDest, STMailCC, STMailBCC, STCompleteSubject, STCompleteBody, CType(Email_html, System.Data.SqlTypes.SqlBoolean), SwInviaMailSubito)

			Else
				MailAccodataUtente = True

			End If

		Else
			MailAccodataUtente = True

		End If

		'************ INVIA AL GRUPPO DI SUPPORTO
		TipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
		NascondiNotePrivate(TipoInvio, CType(TestoWorkinfo, String), CType(SwPublic, Boolean))

		If CalcolaTemplateTicketCorrente(CodeEvento, ST_TipoOggetto, TipoInvio, SwTemplateMancante, SwMailScriptata, Email_html, STMailDest, STMailCC, STMailBCC, STWI_Subject, STWI_TextBody, HTMLVersionString, CallCenterFromMailString) Then

			If Not SwTemplateMancante And Not SwMailScriptata Then
				STCompleteSubject = EspandiTemplate(STWI_Subject, HTMLVersionString, CallCenterFromMailString, Email_html)
				STCompleteBody = EspandiTemplate(STWI_TextBody, HTMLVersionString, CallCenterFromMailString, Email_html)

				' Group addresses go in front of whatever STMailDest holds after the lookup.
				STMailDest = EspandiIndirizzoTOGruppoSupporto(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto) & "; " & STMailDest
				MailAccodataGruppoSupporto = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, STMailDest, STMailCC, STMailBCC, STCompleteSubject, STCompleteBody, CType(Email_html, System.Data.SqlTypes.SqlBoolean), SwInviaMailSubito)

			Else
				MailAccodataGruppoSupporto = True

			End If

		Else
			MailAccodataGruppoSupporto = True

		End If

		' ******** INVIA ALL'OPERATORE ASSEGNATO
		TipoInvio = MailTipoInvio.INVIO_A_OPERATORE
		NascondiNotePrivate(TipoInvio, CType(TestoWorkinfo, String), CType(SwPublic, Boolean))

		If CalcolaTemplateTicketCorrente(CodeEvento, ST_TipoOggetto, TipoInvio, SwTemplateMancante, SwMailScriptata, Email_html, STMailDest, STMailCC, STMailBCC, STWI_Subject, STWI_TextBody, HTMLVersionString, CallCenterFromMailString) Then

			If Not SwTemplateMancante And Not SwMailScriptata Then
				STCompleteSubject = EspandiTemplate(STWI_Subject, HTMLVersionString, CallCenterFromMailString, Email_html)
				STCompleteBody = EspandiTemplate(STWI_TextBody, HTMLVersionString, CallCenterFromMailString, Email_html)

				' ST_LoginOperatoreAssegnato selects the operator whose address is prepended for
				' this kind.
				STMailDest = EspandiIndirizzoTOOperatore(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto, ST_LoginOperatoreAssegnato) & "; " & STMailDest
				MailAccodataOperatore = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, STMailDest, STMailCC, STMailBCC, STCompleteSubject, STCompleteBody, CType(Email_html, System.Data.SqlTypes.SqlBoolean), SwInviaMailSubito)

			Else
				MailAccodataOperatore = True

			End If

		Else
			MailAccodataOperatore = True

		End If

		'**********INVIA AI PARTECIPANTI
		TipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
		NascondiNotePrivate(TipoInvio, CType(TestoWorkinfo, String), CType(SwPublic, Boolean))

		If CalcolaTemplateTicketCorrente(CodeEvento, ST_TipoOggetto, TipoInvio, SwTemplateMancante, SwMailScriptata, Email_html, STMailDest, STMailCC, STMailBCC, STWI_Subject, STWI_TextBody, HTMLVersionString, CallCenterFromMailString) Then

			If Not SwTemplateMancante And Not SwMailScriptata Then
				STCompleteSubject = EspandiTemplate(STWI_Subject, HTMLVersionString, CallCenterFromMailString, Email_html)
				STCompleteBody = EspandiTemplate(STWI_TextBody, HTMLVersionString, CallCenterFromMailString, Email_html)
				' Sharing addresses are added only when the list is not blank.
				ListaEMailCondivisa = AggiungiCondivisioniChiamataACampoInvio()
				If ListaEMailCondivisa.Trim <> String.Empty Then
					STMailDest = ListaEMailCondivisa & "; " & STMailDest

				End If

				' A queue call is made only when some recipient field is non-blank; otherwise the
				' kind counts as done.
				If STMailDest.Trim <> String.Empty Or STMailCC.Trim <> String.Empty Or STMailBCC.Trim <> String.Empty Then
					MailAccodataCondivisione = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, STMailDest, STMailCC, STMailBCC, STCompleteSubject, STCompleteBody, CType(Email_html, System.Data.SqlTypes.SqlBoolean), SwInviaMailSubito)

				Else
					MailAccodataCondivisione = True

				End If
			Else
				MailAccodataCondivisione = True

			End If
		Else
			MailAccodataCondivisione = True

		End If

		' False only when a queue call for some kind returned False.
		If MailAccodataPersonalizzato And MailAccodataUtente And MailAccodataGruppoSupporto And MailAccodataOperatore And MailAccodataCondivisione Then
			SwAllMailInvioAvvenute = True
		Else
			SwAllMailInvioAvvenute = False
		End If

		Return SwAllMailInvioAvvenute

	End Function

	''' <summary>
	''' Queues the mails for the end of a work period. It differs from the start method only in its
	''' event code and in storing DurataPeriodoLavorazione before the ticket data is loaded. Like
	''' the start method, it loads no device data and leaves the previous date and logins untouched.
	''' </summary>
	Public Function InviaMessaggi_TicketArrestaLavorazione(ByVal SIDTipoChiamata As System.Data.SqlTypes.SqlGuid, ByVal AnnoRiferimento As System.Data.SqlTypes.SqlInt16, ByVal NumeroChiamata As System.Data.SqlTypes.SqlInt32, ByVal ValorePrecedente_StatusChiamata As StatusChiamata, ByVal DurataPeriodoLavorazione As System.TimeSpan, ByVal TestoWorkinfo As System.Data.SqlTypes.SqlString, ByVal SwPublic As System.Data.SqlTypes.SqlBoolean) As Boolean
		Dim CodeEvento As MailTipoEvento = MailTipoEvento.TICKET_ARRESTO_LAVORAZIONE
		Dim TipoInvio As MailTipoInvio

		Dim SwAllMailInvioAvvenute, SwInviaMailSubito As Boolean
		Dim STMailDest, STMailCC, STMailBCC, STWI_Subject, STWI_TextBody, HTMLVersionString As String
		Dim CallCenterFromMailString As String
		Dim SwTemplateMancante, SwMailScriptata, Email_html As Boolean
		Dim MailAccodataPersonalizzato, MailAccodataUtente, MailAccodataGruppoSupporto, MailAccodataOperatore, MailAccodataCondivisione As Boolean
		Dim STCompleteBody, STCompleteSubject As String
		Dim ListaEMailCondivisa As String

		SwAllMailInvioAvvenute = False

		SwTemplateMancante = False
		SwMailScriptata = False
		Email_html = False

		STMailDest = String.Empty
		STMailCC = String.Empty
		STMailBCC = String.Empty
		STWI_Subject = String.Empty
		STWI_TextBody = String.Empty
		HTMLVersionString = String.Empty
		CallCenterFromMailString = String.Empty

		STCompleteSubject = String.Empty
		STCompleteBody = String.Empty

		MailAccodataPersonalizzato = True
		MailAccodataUtente = True
		MailAccodataGruppoSupporto = True
		MailAccodataOperatore = True
		MailAccodataCondivisione = True

		' One send-now choice for every mail of this event.
		SwInviaMailSubito = InviaMailSubito()
		ListaEMailCondivisa = String.Empty

		'assegno in modo che venga usato nel corso di tutta la funzione
		ST_SIDTipoChiamata_internal = SIDTipoChiamata
		' The ticket keys and then the duration are stored before CaricaDatiCorrentiTicketSupporto
		' runs, so every later step sees both.
		ST_AnnoRiferimento_internal = AnnoRiferimento
		ST_NumeroChiamata_internal = NumeroChiamata
		'assegno durata periodo di lavorazione
		ST_DurataPeriodoLavorazioneCorrente_internal = DurataPeriodoLavorazione
		'estraggo e assegno i dati riguardanti la chiamata corrente
		CaricaDatiCorrentiTicketSupporto()
		'valori precedenti della chiamata (a differenza delle ST_ , non vengono ricaricati)
		ST_VP_StatusChiamata_internal = ValorePrecedente_StatusChiamata

		'************ INVIO PERSONALIZZATO
		TipoInvio = MailTipoInvio.INVIO_PERSONALIZZATO
		'eventualmente modifica il testo per le mail e il testo generato per il WorkInfo per ridefinire che è nascosto
		NascondiNotePrivate(TipoInvio, CType(TestoWorkinfo, String), CType(SwPublic, Boolean))

		' The template lookups use TICKET_ARRESTO_LAVORAZIONE; otherwise each kind follows the
		' same sequence as in the other two methods.
		If CalcolaTemplateTicketCorrente(CodeEvento, ST_TipoOggetto, TipoInvio, SwTemplateMancante, SwMailScriptata, Email_html, STMailDest, STMailCC, STMailBCC, STWI_Subject, STWI_TextBody, HTMLVersionString, CallCenterFromMailString) Then

			If Not SwTemplateMancante And Not SwMailScriptata Then
				STCompleteSubject = EspandiTemplate(STWI_Subject, HTMLVersionString, CallCenterFromMailString, Email_html)
				STCompleteBody = EspandiTemplate(STWI_TextBody, HTMLVersionString, CallCenterFromMailString, Email_html)
				' The custom kind queues with the addresses exactly as the lookup returned them.
				MailAccodataPersonalizzato = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, STMailDest, STMailCC, STMailBCC, STCompleteSubject, STCompleteBody, CType(Email_html, System.Data.SqlTypes.SqlBoolean), SwInviaMailSubito)

			Else
				MailAccodataPersonalizzato = True

			End If

		Else
			MailAccodataPersonalizzato = True

		End If

		'************ INVIA ALL'UTENTE
		TipoInvio = MailTipoInvio.INVIO_A_UTENTE
		' Note hiding is recomputed for the user kind.
		NascondiNotePrivate(TipoInvio, CType(TestoWorkinfo, String), CType(SwPublic, Boolean))

		If CalcolaTemplateTicketCorrente(CodeEvento, ST_TipoOggetto, TipoInvio, SwTemplateMancante, SwMailScriptata, Email_html, STMailDest, STMailCC, STMailBCC, STWI_Subject, STWI_TextBody, HTMLVersionString, CallCenterFromMailString) Then

			If Not SwTemplateMancante And Not SwMailScriptata Then
				STCompleteSubject = EspandiTemplate(STWI_Subject, HTMLVersionString, CallCenterFromMailString, Email_html)
				STCompleteBody = EspandiTemplate(STWI_TextBody, HTMLVersionString, CallCenterFromMailString, Email_html)
				' Example of the resulting order: template list T, alternative contact A and
				' workstation address W give "W; A; T".
				If ST_EmailContattoAlternativo.Trim <> String.Empty Then
					STMailDest = ST_EmailContattoAlternativo.Trim & "; " & STMailDest

				End If

				' The workstation address is skipped when the contact's workstation key is
				' GUID_NULLO.
				If STC_SIDPostazioneContatto <> AAA_Funzioni_Visual_Basic.GUID_NULLO Then
					STMailDest = EspandiIndirizzoTOPostazioneContatto(GB_SIDOrganizzazione, STC_SIDPostazioneContatto) & "; " & STMailDest

				End If
				MailAccodataUtente = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, STMailDest, STMailCC, STMailBCC, STCompleteSubject, STCompleteBody, CType(Email_html, System.Data.SqlTypes.SqlBoolean), SwInviaMailSubito)

			Else
				MailAccodataUtente = True

			End If

		Else
			MailAccodataUtente = True

		End If

		'************ INVIA AL GRUPPO DI SUPPORTO
		TipoInvio = MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO
		' Note hiding is recomputed for the support group kind.
		NascondiNotePrivate(TipoInvio, CType(TestoWorkinfo, String), CType(SwPublic, Boolean))

		If CalcolaTemplateTicketCorrente(CodeEvento, ST_TipoOggetto, TipoInvio, SwTemplateMancante, SwMailScriptata, Email_html, STMailDest, STMailCC, STMailBCC, STWI_Subject, STWI_TextBody, HTMLVersionString, CallCenterFromMailString) Then

			If Not SwTemplateMancante And Not SwMailScriptata Then
				STCompleteSubject = EspandiTemplate(STWI_Subject, HTMLVersionString, CallCenterFromMailString, Email_html)
				STCompleteBody = EspandiTemplate(STWI_TextBody, HTMLVersionString, CallCenterFromMailString, Email_html)

				' Support group addresses are resolved from the organization and the three group
				' keys, then prepended.
				STMailDest = EspandiIndirizzoTOGruppoSupporto(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto) & "; " & STMailDest
				MailAccodataGruppoSupporto = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, STMailDest, STMailCC, STMailBCC, STCompleteSubject, STCompleteBody, CType(Email_html, System.Data.SqlTypes.SqlBoolean), SwInviaMailSubito)

			Else
				MailAccodataGruppoSupporto = True

			End If

		Else
			MailAccodataGruppoSupporto = True

		End If

		' ******** INVIA ALL'OPERATORE ASSEGNATO
		TipoInvio = MailTipoInvio.INVIO_A_OPERATORE
		' Note hiding is recomputed for the assigned operator kind.
		NascondiNotePrivate(TipoInvio, CType(TestoWorkinfo, String), CType(SwPublic, Boolean))

		If CalcolaTemplateTicketCorrente(CodeEvento, ST_TipoOggetto, TipoInvio, SwTemplateMancante, SwMailScriptata, Email_html, STMailDest, STMailCC, STMailBCC, STWI_Subject, STWI_TextBody, HTMLVersionString, CallCenterFromMailString) Then

			If Not SwTemplateMancante And Not SwMailScriptata Then
				STCompleteSubject = EspandiTemplate(STWI_Subject, HTMLVersionString, CallCenterFromMailString, Email_html)
				STCompleteBody = EspandiTemplate(STWI_TextBody, HTMLVersionString, CallCenterFromMailString, Email_html)

				' The operator's address is resolved with ST_LoginOperatoreAssegnato and
				' prepended.
				STMailDest = EspandiIndirizzoTOOperatore(GB_SIDOrganizzazione, ST_SIDTipoGruppoSupporto1, ST_SIDTipoGruppoSupporto2, ST_SIDGruppoSupporto, ST_LoginOperatoreAssegnato) & "; " & STMailDest
				MailAccodataOperatore = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, STMailDest, STMailCC, STMailBCC, STCompleteSubject, STCompleteBody, CType(Email_html, System.Data.SqlTypes.SqlBoolean), SwInviaMailSubito)

			Else
				MailAccodataOperatore = True

			End If

		Else
			MailAccodataOperatore = True

		End If

		'**********INVIA AI PARTECIPANTI
		TipoInvio = MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
		' Note hiding is recomputed for the sharing kind, the last of the five.
		NascondiNotePrivate(TipoInvio, CType(TestoWorkinfo, String), CType(SwPublic, Boolean))

		If CalcolaTemplateTicketCorrente(CodeEvento, ST_TipoOggetto, TipoInvio, SwTemplateMancante, SwMailScriptata, Email_html, STMailDest, STMailCC, STMailBCC, STWI_Subject, STWI_TextBody, HTMLVersionString, CallCenterFromMailString) Then

			If Not SwTemplateMancante And Not SwMailScriptata Then
				STCompleteSubject = EspandiTemplate(STWI_Subject, HTMLVersionString, CallCenterFromMailString, Email_html)
				STCompleteBody = EspandiTemplate(STWI_TextBody, HTMLVersionString, CallCenterFromMailString, Email_html)
				' The sharing list is fetched here and prepended only when it is not blank.
				ListaEMailCondivisa = AggiungiCondivisioniChiamataACampoInvio()
				If ListaEMailCondivisa.Trim <> String.Empty Then
					STMailDest = ListaEMailCondivisa & "; " & STMailDest

				End If

				' A message with no recipient in To, CC or BCC is never queued, and that case
				' counts as success.
				If STMailDest.Trim <> String.Empty Or STMailCC.Trim <> String.Empty Or STMailBCC.Trim <> String.Empty Then
					MailAccodataCondivisione = Esegui_SPMailAggiungiMessaggioACodaInUscita(AAA_Funzioni_Visual_Basic.GUID_NULLO, STMailDest, STMailCC, STMailBCC, STCompleteSubject, STCompleteBody, CType(Email_html, System.Data.SqlTypes.SqlBoolean), SwInviaMailSubito)

				Else
					MailAccodataCondivisione = True

				End If

			Else
				MailAccodataCondivisione = True

			End If

		Else
			MailAccodataCondivisione = True

		End If

		' All five flags must be True for the method to report that every mail was queued.
		If MailAccodataPersonalizzato And MailAccodataUtente And MailAccodataGruppoSupporto And MailAccodataOperatore And MailAccodataCondivisione Then
			SwAllMailInvioAvvenute = True
		Else
			SwAllMailInvioAvvenute = False
		End If
		Return SwAllMailInvioAvvenute

	End Function

End Class
