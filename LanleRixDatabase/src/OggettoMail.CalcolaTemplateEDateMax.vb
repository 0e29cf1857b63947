' Works out which mail template settings apply to an event, reads the service-level deadline dates
' for a call, and loads an organisation's description. Every query runs on ConnessioneSQL_internal
' inside TransazioneSQL_internal. Template resolution is a chain of exact-key reads through
' LeggiSingoloTemplate: each read sets more of the organisation, supplier and contract keys than
' the one before, and each active row replaces what came before until a row asks to override lower
' levels. Each of the three deadline readers calls one database function with the same call data
' and reports whether the returned limit has passed. The organisation description is loaded on
' first use of its property and then cached, and NascondiNotePrivate decides whether the latest
' work info text may be shown to the chosen kind of recipient.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Friend Class OggettoMail

    ''' <summary>
    ''' Holds the work info text that may appear in the message. NascondiNotePrivate sets it from
    ''' the recipient type and the note's public flag.
    ''' </summary>
    Private ST_UltimaWorkinfoInserita_internal As SqlTypes.SqlString

    ''' <summary>
    ''' Set before the first load, not after it. An empty lookup is therefore never retried, and
    ''' the description keeps whatever that load produced. A failed query clears it again.
    ''' </summary>
    Private GB_SwDatiOrganizzazioneCaricati_internal As Boolean
    ''' <summary>
    ''' Set when a template read of the current CalcolaTemplateTicketCorrente call failed.
    ''' </summary>
    Private SwErroreLetturaTemplate_internal As Boolean
    ''' <summary>
    ''' Cached organisation description returned by GB_DescrizioneOrganizzazione.
    ''' CaricaDatiOrganizzazione fills it through a ByRef argument, with either the stored name or
    ''' the key as text.
    ''' </summary>
    Private GB_DescrizioneOrganizzazione_internal As SqlTypes.SqlString

    ''' <summary>
    ''' Exposes the organisation key used by every organisation-level template read and by the
    ''' description lookup. Unlike the description, it has no lazy loading and simply returns the
    ''' field.
    ''' </summary>
    Public ReadOnly Property GB_SIDOrganizzazione() As SqlTypes.SqlGuid
        Get
            GB_SIDOrganizzazione = GB_SIDOrganizzazione_internal
        End Get
    End Property


    ''' <summary>
    ''' Loads the description on the first read and returns the cached copy after that. Only the
    ''' first access costs a database round trip, unless a failed query has reset the loaded flag.
    ''' </summary>
    Public ReadOnly Property GB_DescrizioneOrganizzazione() As SqlTypes.SqlString
        Get
            If Not GB_SwDatiOrganizzazioneCaricati_internal Then
                ' The flag is raised before the call because CaricaDatiOrganizzazione lowers it on
                ' a query error. Setting it after the call would overwrite that reset, and the
                ' next read would not try again.
                GB_SwDatiOrganizzazioneCaricati_internal = True
                ' On a query error, or when no organisation row exists, it holds the GUID as text.
                ' Callers cannot tell either case from a real name.
                CaricaDatiOrganizzazione(GB_SIDOrganizzazione_internal, GB_DescrizioneOrganizzazione_internal)
            End If
            GB_DescrizioneOrganizzazione = GB_DescrizioneOrganizzazione_internal
        End Get
    End Property

    ''' <summary>
    ''' Picks the template for an event from two levels, both for the given TipoOggetto: first the
    ''' row with all three keys at GUID_NULLO, then the row for the current organisation. An active
    ''' organisation row replaces every output the general row wrote. If the active general row set
    ''' its override flag, the organisation read is skipped. Returns True when at least one active
    ''' row was found. Outputs are written only from active rows, so when none exists the caller's
    ''' values stay as they were.
    ''' </summary>
    Public Function CalcolaTemplateAssetCorrente( _
        ByVal TipoEvento As MailTipoEvento, _
        ByVal TipoOggetto As TipoOggettoChiamata, _
        ByVal TipoInvio As MailTipoInvio, _
        ByRef SwDisattivato As Boolean, _
        ByRef SwNonInviare As Boolean, _
        ByRef InviaMessaggioComeHTML As Boolean, _
        ByRef IndirizzoTO As String, _
        ByRef IndirizzoCC As String, _
        ByRef IndirizzoCCN As String, _
        ByRef TestoFallBackOggetto As String, _
        ByRef TestoFallBackCorpo As String, _
        ByRef StringaFallBackFormatoNumerico As String, _
        ByRef StringaFallBackFormatoData As String) As Boolean

        ' These locals receive each read's values first. A disabled row's values land here but
        ' never reach the caller's ByRef outputs.
        Dim IndirizzoCCLocale As String
        Dim IndirizzoCCNLocale As String
        Dim IndirizzoTOLocale As String
        Dim InviaMessaggioComeHTMLLocale As Boolean
        Dim StringaFallBackFormatoDataLocale As String
        Dim StringaFallBackFormatoNumericoLocale As String
        Dim TestoFallBackCorpoLocale As String
        Dim TestoFallBackOggettoLocale As String
        ' Becomes True after any active row and alone decides the return value.
        ' SwErroreLetturaTemplate_internal plays no part in this function's result.
        Dim SwTemplateTrovato As Boolean
        Dim SwTemplateDisattivato As Boolean
        ' Written by every read that finds a row, but copied to SwNonInviare only when that row is
        ' active.
        Dim SwTemplateTrovatoNonInviabile As Boolean
        ' Not assigned before the first test, so it starts at False. The organisation read
        ' therefore runs unless the general row is active and asks to override lower levels.
        Dim SwTemplateTrovatoSovrascriviInferiori As Boolean
        ' Receives the raw override flag from each read, including reads whose row ends up
        ' ignored. This is why it is copied out only inside the active branch.
        Dim SwTemplateAssetTrovatoSovrascriviInferiori As Boolean

        CalcolaTemplateAssetCorrente = False
        SwTemplateTrovato = False

        ' General level: organisation, supplier and contract keys are all GUID_NULLO. It matches
        ' the caller's TipoOggetto, not the default object type that the ticket chain starts from.
        If LeggiSingoloTemplate(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                  AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                  AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                  TipoEvento, _
                                  TipoOggetto, _
                                  TipoInvio, _
                                  SwTemplateDisattivato, _
                                  SwTemplateAssetTrovatoSovrascriviInferiori, _
                                  SwTemplateTrovatoNonInviabile, _
                                  InviaMessaggioComeHTMLLocale, _
                                  IndirizzoTOLocale, _
                                  IndirizzoCCLocale, _
                                  IndirizzoCCNLocale, _
                                  TestoFallBackOggettoLocale, _
                                  TestoFallBackCorpoLocale, _
                                  StringaFallBackFormatoNumericoLocale, _
                                  StringaFallBackFormatoDataLocale) Then
            ' A disabled row returns True but is skipped here. It sets neither the outputs nor the
            ' override flag that would block the organisation read.
            If Not SwTemplateDisattivato Then
                'Ok Template Trovato e attivo
                SwTemplateTrovato = True
                ' SwDisattivato is assigned only inside this branch, where SwTemplateDisattivato
                ' is False, so the caller only ever receives False from it.
                SwDisattivato = SwTemplateDisattivato
                ' The override flag is kept apart from the shared ByRef local, because the
                ' organisation read below overwrites that local whatever the row's state.
                SwTemplateTrovatoSovrascriviInferiori = SwTemplateAssetTrovatoSovrascriviInferiori
                SwNonInviare = SwTemplateTrovatoNonInviabile
                InviaMessaggioComeHTML = InviaMessaggioComeHTMLLocale
                IndirizzoTO = IndirizzoTOLocale
                IndirizzoCC = IndirizzoCCLocale
                IndirizzoCCN = IndirizzoCCNLocale
                TestoFallBackOggetto = TestoFallBackOggettoLocale
                TestoFallBackCorpo = TestoFallBackCorpoLocale
                StringaFallBackFormatoNumerico = StringaFallBackFormatoNumericoLocale
                StringaFallBackFormatoData = StringaFallBackFormatoDataLocale
            End If
        End If

        'Adesso provo a vedere se c'è il template definito solo per organizzazione
        If Not SwTemplateTrovatoSovrascriviInferiori Then
            ' Organisation level: the same event, object type and recipient type, with only the
            ' organisation key taken from GB_SIDOrganizzazione_internal.
            If LeggiSingoloTemplate(GB_SIDOrganizzazione_internal, _
                                      AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                      AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                      TipoEvento, _
                                      TipoOggetto, _
                                      TipoInvio, _
                                      SwTemplateDisattivato, _
                                      SwTemplateAssetTrovatoSovrascriviInferiori, _
                                      SwTemplateTrovatoNonInviabile, _
                                      InviaMessaggioComeHTMLLocale, _
                                      IndirizzoTOLocale, _
                                      IndirizzoCCLocale, _
                                      IndirizzoCCNLocale, _
                                      TestoFallBackOggettoLocale, _
                                      TestoFallBackCorpoLocale, _
                                      StringaFallBackFormatoNumericoLocale, _
                                      StringaFallBackFormatoDataLocale) Then
                ' Every output is replaced as a block. Example: an active general row with HTML on
                ' and an active organisation row with HTML off give HTML off, and the organisation
                ' row's addresses replace the general ones even when they are blank.
                If Not SwTemplateDisattivato Then
                    'Ok Template Trovato e attivo
                    SwTemplateTrovato = True
                    SwDisattivato = SwTemplateDisattivato
                    SwTemplateTrovatoSovrascriviInferiori = SwTemplateAssetTrovatoSovrascriviInferiori
                    SwNonInviare = SwTemplateTrovatoNonInviabile
                    InviaMessaggioComeHTML = InviaMessaggioComeHTMLLocale
                    IndirizzoTO = IndirizzoTOLocale
                    IndirizzoCC = IndirizzoCCLocale
                    IndirizzoCCN = IndirizzoCCNLocale
                    TestoFallBackOggetto = TestoFallBackOggettoLocale
                    TestoFallBackCorpo = TestoFallBackCorpoLocale
                    StringaFallBackFormatoNumerico = StringaFallBackFormatoNumericoLocale
                    StringaFallBackFormatoData = StringaFallBackFormatoDataLocale
                End If
            End If
        End If

        ' Worked case: no general row and a disabled organisation row leave SwTemplateTrovato
        ' False. The function returns False and every ByRef output keeps the caller's value.
        CalcolaTemplateAssetCorrente = SwTemplateTrovato
    End Function

    ''' <summary>
    ''' Sets ST_UltimaWorkinfoInserita_internal from a work info text according to who receives the
    ''' mail. Operators and support groups always get the text. Custom recipients, the user and
    ''' people in sharing get it only when the note is public.
    ''' </summary>
    Private Sub NascondiNotePrivate(ByVal TipoInvio As MailTipoInvio, ByVal StringaWorkinfo As String, ByVal SwPublic As Boolean)
        ' A TipoInvio value listed in neither Case leaves ST_UltimaWorkinfoInserita_internal
        ' unchanged, so it keeps whatever an earlier call stored.
        Select Case TipoInvio
            ' Current or previous operators and support groups see the note whatever SwPublic
            ' says.
            Case MailTipoInvio.INVIO_A_OPERATORE, _
                MailTipoInvio.INVIO_A_OPERATORE_PRECEDENTE, _
                MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO, _
                MailTipoInvio.INVIO_A_GRUPPO_SUPPORTO_PRECEDENTE
                'sempre
                ST_UltimaWorkinfoInserita_internal = StringaWorkinfo
            ' Custom recipients, the user and people the item is shared with see only public
            ' notes.
            Case MailTipoInvio.INVIO_PERSONALIZZATO, _
                MailTipoInvio.INVIO_A_UTENTE, _
                MailTipoInvio.INVIO_A_PERSONE_IN_CONDIVISIONE
                'Solo se Pubbliche
                If SwPublic Then
                    ST_UltimaWorkinfoInserita_internal = StringaWorkinfo
                Else
                    ' An empty string rather than the previous value, so a private note never
                    ' shows the text left by an earlier public one.
                    ST_UltimaWorkinfoInserita_internal = ""
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Resolves the template for a ticket event in two chains of up to four reads each. The first
    ''' chain uses the default object type and goes from the general row to organisation, then
    ''' organisation plus supplier, then organisation plus supplier plus contract. The second chain
    ''' repeats the same four levels with the caller's TipoOggetto. Within a chain, a more specific
    ''' read runs only while no earlier active row in that chain has set its override flag. Each
    ''' active row replaces all outputs written before it.
    ''' </summary>
    Private Function CalcolaTemplateTicketCorrente( _
        ByVal TipoEvento As MailTipoEvento, _
        ByVal TipoOggetto As TipoOggettoChiamata, _
        ByVal TipoInvio As MailTipoInvio, _
        ByRef SwDisattivato As Boolean, _
        ByRef SwNonInviare As Boolean, _
        ByRef InviaMessaggioComeHTML As Boolean, _
        ByRef IndirizzoTO As String, _
        ByRef IndirizzoCC As String, _
        ByRef IndirizzoCCN As String, _
        ByRef TestoFallBackOggetto As String, _
        ByRef TestoFallBackCorpo As String, _
        ByRef StringaFallBackFormatoNumerico As String, _
        ByRef StringaFallBackFormatoData As String) As Boolean

        ' These locals buffer each read so that only active rows reach the ByRef outputs. A
        ' disabled row's values stay here until the next read overwrites them.
        Dim IndirizzoCCLocale As String
        Dim IndirizzoCCNLocale As String
        Dim IndirizzoTOLocale As String
        Dim InviaMessaggioComeHTMLLocale As Boolean
        Dim StringaFallBackFormatoDataLocale As String
        Dim StringaFallBackFormatoNumericoLocale As String
        Dim TestoFallBackCorpoLocale As String
        Dim TestoFallBackOggettoLocale As String
        Dim SwTemplateTrovato As Boolean
        Dim SwTemplateDisattivato As Boolean
        Dim SwTemplateTrovatoNonInviabile As Boolean
        ' Tracks the override flag of the last active row. The nested Ifs test it before each more
        ' specific read, and it is cleared between the two chains.
        Dim SwTemplateTrovatoSovrascriviInferiori As Boolean
        ' Receives the raw override flag from every read, including rows that end up ignored. It
        ' is copied to SwTemplateTrovatoSovrascriviInferiori only inside the active branches.
        Dim SwTemplateTicketTrovatoSovrascriviInferiori As Boolean


        CalcolaTemplateTicketCorrente = False
        SwTemplateTrovato = False
        ' Cleared at the start so that a read error from an earlier call cannot make this call
        ' return False. LeggiSingoloTemplate sets it again if any read of this call fails.
        SwErroreLetturaTemplate_internal = False

        'Partiamo dal livello generale ad andare fino a quello particolare

        'livello generale settemplate ticket
        If LeggiSingoloTemplate(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                  AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                  AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                  TipoEvento, _
                                  TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO, _
                                  TipoInvio, _
                                  SwTemplateDisattivato, _
                                  SwTemplateTicketTrovatoSovrascriviInferiori, _
                                  SwTemplateTrovatoNonInviabile, _
                                  InviaMessaggioComeHTMLLocale, _
                                  IndirizzoTOLocale, _
                                  IndirizzoCCLocale, _
                                  IndirizzoCCNLocale, _
                                  TestoFallBackOggettoLocale, _
                                  TestoFallBackCorpoLocale, _
                                  StringaFallBackFormatoNumericoLocale, _
                                  StringaFallBackFormatoDataLocale) Then
            ' General row for the default object type, with all keys at GUID_NULLO. A row that
            ' exists but is disabled counts as absent, so the organisation read still runs.
            If Not SwTemplateDisattivato Then
                'Ok Template Trovato e attivo
                SwTemplateTrovato = True
                ' Always False here, because this branch is entered only when
                ' SwTemplateDisattivato is False.
                SwDisattivato = SwTemplateDisattivato
                SwTemplateTrovatoSovrascriviInferiori = SwTemplateTicketTrovatoSovrascriviInferiori
                SwNonInviare = SwTemplateTrovatoNonInviabile
                InviaMessaggioComeHTML = InviaMessaggioComeHTMLLocale
                IndirizzoTO = IndirizzoTOLocale
                IndirizzoCC = IndirizzoCCLocale
                IndirizzoCCN = IndirizzoCCNLocale
                TestoFallBackOggetto = TestoFallBackOggettoLocale
                TestoFallBackCorpo = TestoFallBackCorpoLocale
                StringaFallBackFormatoNumerico = StringaFallBackFormatoNumericoLocale
                StringaFallBackFormatoData = StringaFallBackFormatoDataLocale
            End If
        End If

        'Adesso provo a vedere se c'è il template definito solo per organizzazione
        If Not SwTemplateTrovatoSovrascriviInferiori Then
            ' Organisation only, with supplier and contract still at GUID_NULLO, for the default
            ' object type.
            If LeggiSingoloTemplate(GB_SIDOrganizzazione_internal, _
                                      AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                      AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                      TipoEvento, _
                                      TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO, _
                                      TipoInvio, _
                                      SwTemplateDisattivato, _
                                      SwTemplateTicketTrovatoSovrascriviInferiori, _
                                      SwTemplateTrovatoNonInviabile, _
                                      InviaMessaggioComeHTMLLocale, _
                                      IndirizzoTOLocale, _
                                      IndirizzoCCLocale, _
                                      IndirizzoCCNLocale, _
                                      TestoFallBackOggettoLocale, _
                                      TestoFallBackCorpoLocale, _
                                      StringaFallBackFormatoNumericoLocale, _
                                      StringaFallBackFormatoDataLocale) Then
                ' An active organisation row overwrites every output set by the general row,
                ' including addresses and fallback texts.
                If Not SwTemplateDisattivato Then
                    'Ok Template Trovato e attivo
                    SwTemplateTrovato = True
                    SwDisattivato = SwTemplateDisattivato
                    SwTemplateTrovatoSovrascriviInferiori = SwTemplateTicketTrovatoSovrascriviInferiori
                    SwNonInviare = SwTemplateTrovatoNonInviabile
                    InviaMessaggioComeHTML = InviaMessaggioComeHTMLLocale
                    IndirizzoTO = IndirizzoTOLocale
                    IndirizzoCC = IndirizzoCCLocale
                    IndirizzoCCN = IndirizzoCCNLocale
                    TestoFallBackOggetto = TestoFallBackOggettoLocale
                    TestoFallBackCorpo = TestoFallBackCorpoLocale
                    StringaFallBackFormatoNumerico = StringaFallBackFormatoNumericoLocale
                    StringaFallBackFormatoData = StringaFallBackFormatoDataLocale
                End If
            End If

            ' The flag is tested again because the organisation row just read may have set it. An
            ' override there skips both the supplier read and the contract read.
            If Not SwTemplateTrovatoSovrascriviInferiori Then
                'Adesso provo a vedere se c'è il template definito per organizzazione e fornitore
                If LeggiSingoloTemplate(GB_SIDOrganizzazione_internal, _
                                            ST_SIDFornitoreSupporto_internal, _
                                            AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                            TipoEvento, _
                                            TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO, _
                                            TipoInvio, _
                                            SwTemplateDisattivato, _
                                            SwTemplateTicketTrovatoSovrascriviInferiori, _
                                            SwTemplateTrovatoNonInviabile, _
                                            InviaMessaggioComeHTMLLocale, _
                                            IndirizzoTOLocale, _
                                            IndirizzoCCLocale, _
                                            IndirizzoCCNLocale, _
                                            TestoFallBackOggettoLocale, _
                                            TestoFallBackCorpoLocale, _
                                            StringaFallBackFormatoNumericoLocale, _
                                            StringaFallBackFormatoDataLocale) Then
                    ' Supplier level adds ST_SIDFornitoreSupporto_internal to the organisation
                    ' key. An active row here replaces the organisation row's values.
                    If Not SwTemplateDisattivato Then
                        'Ok Template Trovato e attivo
                        SwTemplateTrovato = True
                        SwDisattivato = SwTemplateDisattivato
                        SwTemplateTrovatoSovrascriviInferiori = SwTemplateTicketTrovatoSovrascriviInferiori
                        SwNonInviare = SwTemplateTrovatoNonInviabile
                        InviaMessaggioComeHTML = InviaMessaggioComeHTMLLocale
                        IndirizzoTO = IndirizzoTOLocale
                        IndirizzoCC = IndirizzoCCLocale
                        IndirizzoCCN = IndirizzoCCNLocale
                        TestoFallBackOggetto = TestoFallBackOggettoLocale
                        TestoFallBackCorpo = TestoFallBackCorpoLocale
                        StringaFallBackFormatoNumerico = StringaFallBackFormatoNumericoLocale
                        StringaFallBackFormatoData = StringaFallBackFormatoDataLocale
                    End If
                End If

                'Adesso provo a vedere se c'è il template definito per organizzazione, fornitore e contratto
                If Not SwTemplateTrovatoSovrascriviInferiori Then
                    ' Most specific read of the first chain, keyed by organisation, supplier and
                    ' ST_SIDContratto_internal.
                    If LeggiSingoloTemplate(GB_SIDOrganizzazione_internal, _
                                                ST_SIDFornitoreSupporto_internal, _
                                                ST_SIDContratto_internal, _
                                                TipoEvento, _
                                                TipoOggettoChiamata.OGGETTO_PREDEFINITO_O_NESSUNO, _
                                                TipoInvio, _
                                                SwTemplateDisattivato, _
                                                SwTemplateTicketTrovatoSovrascriviInferiori, _
                                                SwTemplateTrovatoNonInviabile, _
                                                InviaMessaggioComeHTMLLocale, _
                                                IndirizzoTOLocale, _
                                                IndirizzoCCLocale, _
                                                IndirizzoCCNLocale, _
                                                TestoFallBackOggettoLocale, _
                                                TestoFallBackCorpoLocale, _
                                                StringaFallBackFormatoNumericoLocale, _
                                                StringaFallBackFormatoDataLocale) Then
                        ' An active contract row gives the final values for the default object
                        ' type. Any active row in the second chain still replaces them.
                        If Not SwTemplateDisattivato Then
                            'Ok Template Trovato e attivo
                            SwTemplateTrovato = True
                            SwDisattivato = SwTemplateDisattivato
                            SwTemplateTrovatoSovrascriviInferiori = SwTemplateTicketTrovatoSovrascriviInferiori
                            SwNonInviare = SwTemplateTrovatoNonInviabile
                            InviaMessaggioComeHTML = InviaMessaggioComeHTMLLocale
                            IndirizzoTO = IndirizzoTOLocale
                            IndirizzoCC = IndirizzoCCLocale
                            IndirizzoCCN = IndirizzoCCNLocale
                            TestoFallBackOggetto = TestoFallBackOggettoLocale
                            TestoFallBackCorpo = TestoFallBackCorpoLocale
                            StringaFallBackFormatoNumerico = StringaFallBackFormatoNumericoLocale
                            StringaFallBackFormatoData = StringaFallBackFormatoDataLocale
                        End If
                    End If
                End If
            End If
        End If

        'Adesso provo a vedere se c'è il template definito solo per Tipo chiamata
        SwTemplateTrovatoSovrascriviInferiori = False
        ' The second chain starts here with the caller's TipoOggetto and all keys at GUID_NULLO.
        ' The override flag was cleared just above, so an override from the first chain never
        ' stops these reads. Example: a first-chain general row with override set, followed by an
        ' active type-specific general row, gives the type-specific values.
        If LeggiSingoloTemplate(AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                  AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                  AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                  TipoEvento, _
                                  TipoOggetto, _
                                  TipoInvio, _
                                  SwTemplateDisattivato, _
                                  SwTemplateTicketTrovatoSovrascriviInferiori, _
                                  SwTemplateTrovatoNonInviabile, _
                                  InviaMessaggioComeHTMLLocale, _
                                  IndirizzoTOLocale, _
                                  IndirizzoCCLocale, _
                                  IndirizzoCCNLocale, _
                                  TestoFallBackOggettoLocale, _
                                  TestoFallBackCorpoLocale, _
                                  StringaFallBackFormatoNumericoLocale, _
                                  StringaFallBackFormatoDataLocale) Then
            ' An active type-specific general row replaces all outputs left by the first chain,
            ' even those of a contract-level row.
            If Not SwTemplateDisattivato Then
                'Ok Template Trovato e attivo
                SwTemplateTrovato = True
                SwDisattivato = SwTemplateDisattivato
                SwTemplateTrovatoSovrascriviInferiori = SwTemplateTicketTrovatoSovrascriviInferiori
                SwNonInviare = SwTemplateTrovatoNonInviabile
                InviaMessaggioComeHTML = InviaMessaggioComeHTMLLocale
                IndirizzoTO = IndirizzoTOLocale
                IndirizzoCC = IndirizzoCCLocale
                IndirizzoCCN = IndirizzoCCNLocale
                TestoFallBackOggetto = TestoFallBackOggettoLocale
                TestoFallBackCorpo = TestoFallBackCorpoLocale
                StringaFallBackFormatoNumerico = StringaFallBackFormatoNumericoLocale
                StringaFallBackFormatoData = StringaFallBackFormatoDataLocale
            End If
        End If

        'Adesso provo a vedere se c'è il template definito solo per Tipo chiamata e organizzazione
        If Not SwTemplateTrovatoSovrascriviInferiori Then
            ' The flag tested before this read comes only from the type-specific chain, because it
            ' is cleared before that chain starts. A missing or disabled type-specific general row
            ' leaves it False.
            If LeggiSingoloTemplate(GB_SIDOrganizzazione_internal, _
                                      AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                      AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                      TipoEvento, _
                                      TipoOggetto, _
                                      TipoInvio, _
                                      SwTemplateDisattivato, _
                                      SwTemplateTicketTrovatoSovrascriviInferiori, _
                                      SwTemplateTrovatoNonInviabile, _
                                      InviaMessaggioComeHTMLLocale, _
                                      IndirizzoTOLocale, _
                                      IndirizzoCCLocale, _
                                      IndirizzoCCNLocale, _
                                      TestoFallBackOggettoLocale, _
                                      TestoFallBackCorpoLocale, _
                                      StringaFallBackFormatoNumericoLocale, _
                                      StringaFallBackFormatoDataLocale) Then
                ' Organisation row for the specific object type. If active, it replaces the
                ' type-specific general row's values.
                If Not SwTemplateDisattivato Then
                    'Ok Template Trovato e attivo
                    SwTemplateTrovato = True
                    SwDisattivato = SwTemplateDisattivato
                    SwTemplateTrovatoSovrascriviInferiori = SwTemplateTicketTrovatoSovrascriviInferiori
                    SwNonInviare = SwTemplateTrovatoNonInviabile
                    InviaMessaggioComeHTML = InviaMessaggioComeHTMLLocale
                    IndirizzoTO = IndirizzoTOLocale
                    IndirizzoCC = IndirizzoCCLocale
                    IndirizzoCCN = IndirizzoCCNLocale
                    TestoFallBackOggetto = TestoFallBackOggettoLocale
                    TestoFallBackCorpo = TestoFallBackCorpoLocale
                    StringaFallBackFormatoNumerico = StringaFallBackFormatoNumericoLocale
                    StringaFallBackFormatoData = StringaFallBackFormatoDataLocale
                End If
            End If

            ' An override set by the type-specific organisation row skips both the supplier read
            ' and the contract read below.
            If Not SwTemplateTrovatoSovrascriviInferiori Then
                'Adesso provo a vedere se c'è il template definito per Tipo chiamata, organizzazione e fornitore
                If LeggiSingoloTemplate(GB_SIDOrganizzazione_internal, _
                                            ST_SIDFornitoreSupporto_internal, _
                                            AAA_Funzioni_Visual_Basic.GUID_NULLO, _
                                            TipoEvento, _
                                            TipoOggetto, _
                                            TipoInvio, _
                                            SwTemplateDisattivato, _
                                            SwTemplateTicketTrovatoSovrascriviInferiori, _
                                            SwTemplateTrovatoNonInviabile, _
                                            InviaMessaggioComeHTMLLocale, _
                                            IndirizzoTOLocale, _
                                            IndirizzoCCLocale, _
                                            IndirizzoCCNLocale, _
                                            TestoFallBackOggettoLocale, _
                                            TestoFallBackCorpoLocale, _
                                            StringaFallBackFormatoNumericoLocale, _
                                            StringaFallBackFormatoDataLocale) Then
                    ' An active supplier row for the object type replaces the organisation row's
                    ' values.
                    If Not SwTemplateDisattivato Then
                        'Ok Template Trovato e attivo
                        SwTemplateTrovato = True
                        SwDisattivato = SwTemplateDisattivato
                        SwTemplateTrovatoSovrascriviInferiori = SwTemplateTicketTrovatoSovrascriviInferiori
                        SwNonInviare = SwTemplateTrovatoNonInviabile
                        InviaMessaggioComeHTML = InviaMessaggioComeHTMLLocale
                        IndirizzoTO = IndirizzoTOLocale
                        IndirizzoCC = IndirizzoCCLocale
                        IndirizzoCCN = IndirizzoCCNLocale
                        TestoFallBackOggetto = TestoFallBackOggettoLocale
                        TestoFallBackCorpo = TestoFallBackCorpoLocale
                        StringaFallBackFormatoNumerico = StringaFallBackFormatoNumericoLocale
                        StringaFallBackFormatoData = StringaFallBackFormatoDataLocale
                    End If
                End If

                'Adesso provo a vedere se c'è il template definito per tipochiamata, organizzazione, fornitore e contratto
                If Not SwTemplateTrovatoSovrascriviInferiori Then
                    ' The most specific read of all: organisation, supplier, contract and the
                    ' caller's object type.
                    If LeggiSingoloTemplate(GB_SIDOrganizzazione_internal, _
                                                ST_SIDFornitoreSupporto_internal, _
                                                ST_SIDContratto_internal, _
                                                TipoEvento, _
                                                TipoOggetto, _
                                                TipoInvio, _
                                                SwTemplateDisattivato, _
                                                SwTemplateTicketTrovatoSovrascriviInferiori, _
                                                SwTemplateTrovatoNonInviabile, _
                                                InviaMessaggioComeHTMLLocale, _
                                                IndirizzoTOLocale, _
                                                IndirizzoCCLocale, _
                                                IndirizzoCCNLocale, _
                                                TestoFallBackOggettoLocale, _
                                                TestoFallBackCorpoLocale, _
                                                StringaFallBackFormatoNumericoLocale, _
                                                StringaFallBackFormatoDataLocale) Then
                        ' If this row is active, its values are the final outputs, since no read
                        ' follows.
                        If Not SwTemplateDisattivato Then
                            'Ok Template Trovato e attivo
                            SwTemplateTrovato = True
                            SwDisattivato = SwTemplateDisattivato
                            SwTemplateTrovatoSovrascriviInferiori = SwTemplateTicketTrovatoSovrascriviInferiori
                            SwNonInviare = SwTemplateTrovatoNonInviabile
                            InviaMessaggioComeHTML = InviaMessaggioComeHTMLLocale
                            IndirizzoTO = IndirizzoTOLocale
                            IndirizzoCC = IndirizzoCCLocale
                            IndirizzoCCN = IndirizzoCCNLocale
                            TestoFallBackOggetto = TestoFallBackOggettoLocale
                            TestoFallBackCorpo = TestoFallBackCorpoLocale
                            StringaFallBackFormatoNumerico = StringaFallBackFormatoNumericoLocale
                            StringaFallBackFormatoData = StringaFallBackFormatoDataLocale
                        End If
                    End If
                End If
            End If
        End If

        ' True if any of the eight reads gave an active row. The outputs reflect the last active
        ' row read, not necessarily the most specific row that exists. A failed read gives False,
        ' so no less specific template is used in its place.
        CalcolaTemplateTicketCorrente = SwTemplateTrovato And Not SwErroreLetturaTemplate_internal
    End Function

    ''' <summary>
    ''' Reads the single template row that matches all six keys exactly. Returns True when a row
    ''' exists, even a disabled one. The ByRef outputs are written only in that case. A query error
    ''' goes to the caller through the pipe and sets SwErroreLetturaTemplate_internal.
    ''' </summary>
    Private Function LeggiSingoloTemplate( _
            ByVal SIDOrganizzazione As System.Guid, _
            ByVal SIDFornitore As System.Guid, _
            ByVal SIDContratto As System.Guid, _
            ByVal TipoEvento As MailTipoEvento, _
            ByVal TipoOggetto As TipoOggettoChiamata, _
            ByVal TipoInvio As MailTipoInvio, _
            ByRef SwDisattivato As Boolean, _
            ByRef SwSovrascriviInferiori As Boolean, _
            ByRef SwNonInviare As Boolean, _
            ByRef InviaMessaggioComeHTML As Boolean, _
            ByRef IndirizzoTO As String, _
            ByRef IndirizzoCC As String, _
            ByRef IndirizzoCCN As String, _
            ByRef TestoFallBackOggetto As String, _
            ByRef TestoFallBackCorpo As String, _
            ByRef StringaFallBackFormatoNumerico As String, _
            ByRef StringaFallBackFormatoData As String) As Boolean
        '********************************
        'Setta le variabili
        '********************************

        Dim CmdTmp As SqlClient.SqlCommand
        ' Column index into the reader. It is advanced after each field so that the reads follow
        ' the select list in order, from 0 to 10.
        Dim ConteggioCampi As Integer
        Dim DescrizioneErrore As String
        Dim DevoGestireErrore As Boolean
        ' Becomes the return value: True for any matching row, enabled or disabled.
        Dim SwTrovataRiga As Boolean
        Dim ST_Comando As String
        ' Starts at Nothing. The With block that uses it runs only after ExecuteReader has
        ' returned without an exception.
        Dim TmpRow As SqlClient.SqlDataReader = Nothing


        SwTrovataRiga = False
        DevoGestireErrore = False
        ST_Comando = ""
        DescrizioneErrore = ""


        'come ordine uso sempre quello della tabella fisica e non quello della vista
        ST_Comando = "select SwDisattivato, SwSovrascriviInferiori, SwNonInviare, InviaComeHTML, IndirizzoTO, IndirizzoCC, IndirizzoCCN,"
        ' Eleven columns are read back by position below. Adding, removing or reordering a column
        ' here needs the same change in the GetBoolean and GetString sequence.
        ST_Comando += "   TestoFallBackOggetto, TestoFallBackCorpo, StringaFallBackFormatoNumerico, StringaFallBackFormatoData"
        ST_Comando += " from ConfigurazioneMailModelliMessaggio"
        ' Guid.ToString with no format gives the hyphenated form in groups of 8, 4, 4, 4 and 12
        ' hex digits, placed in a quoted literal.
        ST_Comando += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
        ST_Comando += "   and SIDFornitore = '" & SIDFornitore.ToString() & "'"
        ST_Comando += "   and SIDContratto = '" & SIDContratto.ToString() & "'"
        ' Enum values are sent as their integer codes, so matching depends on the numeric values
        ' of MailTipoEvento, TipoOggettoChiamata and MailTipoInvio. Renumbering an enum member
        ' changes which stored rows match.
        ST_Comando += "   and TipoEvento = " & CInt(TipoEvento).ToString()
        ST_Comando += "   and TipoOggetto = " & CInt(TipoOggetto).ToString()
        ST_Comando += "   and TipoInvio = " & CInt(TipoInvio).ToString()

        ' Uses the shared connection and transaction, so the read sees rows written earlier in
        ' that same transaction.
        CmdTmp = New SqlClient.SqlCommand(ST_Comando, ConnessioneSQL_internal)
        CmdTmp.Transaction = TransazioneSQL_internal

        Try
            ' Any exception from running the query is caught here. The ByRef outputs then stay
            ' unchanged and the function returns False.
            TmpRow = CmdTmp.ExecuteReader()
        Catch Errore As Exception
            ' The error is reported, so a broken query is not taken for a missing template.
            DevoGestireErrore = True
            DescrizioneErrore = Errore.Message
            SwErroreLetturaTemplate_internal = True
            ' The message goes to sqlP_internal.Send, and the read is not retried.
            sqlP_internal.Send(DescrizioneErrore)
        End Try

        If Not DevoGestireErrore Then
            With TmpRow
                ' HasRows tells whether the query matched. When it did not, every ByRef output
                ' keeps the value it had on entry.
                If .HasRows Then
                    SwTrovataRiga = True

                    ' Only the first matching row is read. If several rows share the same six
                    ' keys, the rest are ignored, and the query does not fix which one comes
                    ' first.
                    .Read()
                    ConteggioCampi = 0

                    SwDisattivato = .GetBoolean(ConteggioCampi)
                    ConteggioCampi += 1
                    SwSovrascriviInferiori = .GetBoolean(ConteggioCampi)
                    ConteggioCampi += 1
                    SwNonInviare = .GetBoolean(ConteggioCampi)
                    ConteggioCampi += 1
                    InviaMessaggioComeHTML = .GetBoolean(ConteggioCampi)
                    ConteggioCampi += 1
                    ' Trimmed, so leading and trailing spaces stored in the column never reach the
                    ' address lists.
                    IndirizzoTO = .GetString(ConteggioCampi).Trim()
                    ConteggioCampi += 1
                    IndirizzoCC = .GetString(ConteggioCampi).Trim()
                    ConteggioCampi += 1
                    IndirizzoCCN = .GetString(ConteggioCampi).Trim()
                    ConteggioCampi += 1
                    ' The fallback texts and format strings are trimmed the same way as the
                    ' addresses.
                    TestoFallBackOggetto = .GetString(ConteggioCampi).Trim()
                    ConteggioCampi += 1
                    TestoFallBackCorpo = .GetString(ConteggioCampi).Trim()
                    ConteggioCampi += 1
                    StringaFallBackFormatoNumerico = .GetString(ConteggioCampi).Trim()
                    ConteggioCampi += 1
                    StringaFallBackFormatoData = .GetString(ConteggioCampi).Trim()

                    ' A disabled row cannot override lower levels or block sending. Both flags are
                    ' forced to False, so the calling chain treats it like a missing row.
                    If SwDisattivato Then
                        SwSovrascriviInferiori = False
                        SwNonInviare = False
                    End If

                End If
                ' Closing the reader frees the connection for the next command, since the callers
                ' run several of these reads back to back on the same connection.
                .Close()
            End With
        End If

        LeggiSingoloTemplate = SwTrovataRiga
    End Function

    ''' <summary>
    ''' Asks dbo.FNDateResponseLimit for the response deadline of a call, passing the call's keys,
    ''' number and opening time. It then sets DescrizioneStato to EXPIRED or OK by comparing that
    ''' deadline with the local clock. If the query fails or returns no row, the result stays at
    ''' DATA_DUMMY and DescrizioneStato keeps whatever the caller put in it.
    ''' </summary>
    Private Function LeggiDataMaxResponse(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                              ByVal SIDTipoChiamata As SqlTypes.SqlGuid, _
                              ByVal AnnoRiferimento As SqlTypes.SqlInt16, _
                              ByVal NumeroChiamata As SqlTypes.SqlInt32, _
                              ByVal SIDFornitoreSupporto As SqlTypes.SqlGuid, _
                              ByVal SIDContratto As SqlTypes.SqlGuid, _
                              ByVal SIDCopertura As SqlTypes.SqlGuid, _
                              ByVal SIDPriorità As SqlTypes.SqlGuid, _
                              ByVal DataApertura As SqlTypes.SqlDateTime, _
                              ByRef DescrizioneStato As String) As SqlTypes.SqlDateTime
        'ritorna Nothing se c'è un errore
        Dim SwErroreConnessioneSQL As Boolean
        Dim Comando As SqlClient.SqlCommand
        Dim Risultato As SqlClient.SqlDataReader
        Dim StringaComando As String
        Dim AnnoChiamata As String
        Dim MeseChiamata As String
        Dim Giornochiamata As String
        Dim OraChiamata As String
        Dim MinutoChiamata As String
        ' The default result, kept on every path where no date is read from the result set.
        Dim DataResponseLimiteIpotetica As SqlTypes.SqlDateTime = AAA_Funzioni_Visual_Basic.DATA_DUMMY


        SwErroreConnessioneSQL = False
        StringaComando = ""
        AnnoChiamata = ""
        MeseChiamata = ""
        Giornochiamata = ""
        OraChiamata = ""
        MinutoChiamata = ""

        ' Builds the opening time part by part with zero padding: a year of 987 becomes 0987, a
        ' month of 3 becomes 03 and a minute of 7 becomes 07. Seconds are not taken from
        ' DataApertura, so an opening at 9:07:45 is sent as 09:07:00.
        AnnoChiamata = Right("0000" & CStr(Year(CDate(DataApertura))), 4)
        MeseChiamata = Right("00" & CStr(Month(CDate(DataApertura))), 2)
        Giornochiamata = Right("00" & CStr(Day(CDate(DataApertura))), 2)
        OraChiamata = Right("00" & CStr(Hour(CDate(DataApertura))), 2)
        MinutoChiamata = Right("00" & CStr(Minute(CDate(DataApertura))), 2)

        ' Arguments follow the function's parameter order: organisation, call type, reference
        ' year, call number, supplier, contract, coverage, priority and opening time. The GUIDs go
        ' in as quoted text and the two numbers go in unquoted.
        StringaComando += "select dbo.FNDateResponseLimit('" & SIDOrganizzazione.ToString & "',"
        StringaComando += "'" & SIDTipoChiamata.ToString() & "',"
        StringaComando += AnnoRiferimento.ToString() & ","
        StringaComando += NumeroChiamata.ToString() & ","
        StringaComando += " '" & SIDFornitoreSupporto.ToString() & "',"
        StringaComando += " '" & SIDContratto.ToString() & "',"
        StringaComando += " '" & SIDCopertura.ToString() & "',"
        StringaComando += " '" & SIDPriorità.ToString() & "',"
        ' The ODBC escape { ts 'yyyy-mm-dd hh:mi:ss.fff' } passes the opening time in a fixed
        ' layout that does not depend on the server's language or date format settings.
        StringaComando += " { ts '" & AnnoChiamata & "-" & MeseChiamata & "-" & Giornochiamata & " " & OraChiamata & ":" & MinutoChiamata & ":00.000' }) as DataResponseLimiteIpotetica"

        Comando = New SqlClient.SqlCommand(StringaComando, ConnessioneSQL_internal)
        Comando.Transaction = TransazioneSQL_internal


        Try
            ' An exception here is swallowed with no message, and the function then returns
            ' DATA_DUMMY.
            Risultato = Comando.ExecuteReader()

        Catch Errore As Exception

            SwErroreConnessioneSQL = True
        End Try

        If Not SwErroreConnessioneSQL Then
            With Risultato
                If .HasRows Then

                    .Read()

                    Try
                        ' Reading the value has its own guard. If it fails, DATA_DUMMY is used
                        ' instead and is still compared with Now below.
                        DataResponseLimiteIpotetica = .GetSqlDateTime(0)
                    Catch Errore As Exception
                        DataResponseLimiteIpotetica = AAA_Funzioni_Visual_Basic.DATA_DUMMY
                    End Try
                    ' Uses the local clock. A limit of 10:00 checked at 10:01 gives EXPIRED, and a
                    ' limit equal to or later than the current time gives OK.
                    If CDate(DataResponseLimiteIpotetica) < Now Then
                        DescrizioneStato = "EXPIRED"
                    Else
                        DescrizioneStato = "OK"
                    End If
                Else
                    ' No row means no deadline was returned, so the result stays at DATA_DUMMY and
                    ' DescrizioneStato is not written.
                    SwErroreConnessioneSQL = True
                End If
                ' The reader is closed whether or not a row came back, so the shared connection is
                ' free for the next command.
                .Close()
            End With
        End If

        LeggiDataMaxResponse = DataResponseLimiteIpotetica
    End Function

    ''' <summary>
    ''' Same steps as LeggiDataMaxResponse, but calls dbo.FNDateStartProcessingLimit for the
    ''' start-processing deadline. Here GetSqlDateTime has no Try of its own, so an error while
    ''' reading the column goes up to the caller.
    ''' </summary>
    Private Function LeggiDataMaxStartProcessing(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                  ByVal SIDTipoChiamata As SqlTypes.SqlGuid, _
                                  ByVal AnnoRiferimento As SqlTypes.SqlInt16, _
                                  ByVal NumeroChiamata As SqlTypes.SqlInt32, _
                                  ByVal SIDFornitoreSupporto As SqlTypes.SqlGuid, _
                                  ByVal SIDContratto As SqlTypes.SqlGuid, _
                                  ByVal SIDCopertura As SqlTypes.SqlGuid, _
                                  ByVal SIDPriorità As SqlTypes.SqlGuid, _
                                  ByVal DataApertura As SqlTypes.SqlDateTime, _
                                  ByRef DescrizioneStato As String) As SqlTypes.SqlDateTime
        'ritorna Nothing se c'è un errore
        Dim SwErroreConnessioneSQL As Boolean
        Dim Comando As SqlClient.SqlCommand
        Dim Risultato As SqlClient.SqlDataReader
        Dim StringaComando As String
        Dim AnnoChiamata As String
        Dim MeseChiamata As String
        Dim Giornochiamata As String
        Dim OraChiamata As String
        Dim MinutoChiamata As String
        Dim DataStartProcessingLimiteIpotetica As SqlTypes.SqlDateTime = AAA_Funzioni_Visual_Basic.DATA_DUMMY


        SwErroreConnessioneSQL = False
        StringaComando = ""
        AnnoChiamata = ""
        MeseChiamata = ""
        Giornochiamata = ""
        OraChiamata = ""
        MinutoChiamata = ""

        ' Same zero padding as the response reader: an hour of 9 becomes 09, and seconds are
        ' always sent as 00.
        AnnoChiamata = Right("0000" & CStr(Year(CDate(DataApertura))), 4)
        MeseChiamata = Right("00" & CStr(Month(CDate(DataApertura))), 2)
        Giornochiamata = Right("00" & CStr(Day(CDate(DataApertura))), 2)
        OraChiamata = Right("00" & CStr(Hour(CDate(DataApertura))), 2)
        MinutoChiamata = Right("00" & CStr(Minute(CDate(DataApertura))), 2)

        ' Argument order must match the parameter list of dbo.FNDateStartProcessingLimit. The
        ' alias names the single result column, which is read by index 0 anyway.
        StringaComando += "select dbo.FNDateStartProcessingLimit('" & SIDOrganizzazione.ToString & "',"
        StringaComando += "'" & SIDTipoChiamata.ToString() & "',"
        StringaComando += AnnoRiferimento.ToString() & ","
        StringaComando += NumeroChiamata.ToString() & ","
        StringaComando += " '" & SIDFornitoreSupporto.ToString() & "',"
        StringaComando += " '" & SIDContratto.ToString() & "',"
        StringaComando += " '" & SIDCopertura.ToString() & "',"
        StringaComando += " '" & SIDPriorità.ToString() & "',"
        StringaComando += " { ts '" & AnnoChiamata & "-" & MeseChiamata & "-" & Giornochiamata & " " & OraChiamata & ":" & MinutoChiamata & ":00.000' }) as DataStartProcessingLimiteIpotetica"

        Comando = New SqlClient.SqlCommand(StringaComando, ConnessioneSQL_internal)
        Comando.Transaction = TransazioneSQL_internal

        Try
            ' A failure here is swallowed, so DATA_DUMMY comes back and DescrizioneStato keeps the
            ' caller's value.
            Risultato = Comando.ExecuteReader()

        Catch Errore As Exception

            SwErroreConnessioneSQL = True
        End Try

        If Not SwErroreConnessioneSQL Then
            With Risultato
                If .HasRows Then

                    .Read()
                    DataStartProcessingLimiteIpotetica = .GetSqlDateTime(0)
                    ' A limit earlier than Now gives EXPIRED. A limit equal to or later than Now
                    ' gives OK.
                    If CDate(DataStartProcessingLimiteIpotetica) < Now Then
                        DescrizioneStato = "EXPIRED"
                    Else
                        DescrizioneStato = "OK"
                    End If
                Else
                    SwErroreConnessioneSQL = True
                End If
                ' The reader is closed on both branches so that later commands can use the
                ' connection.
                .Close()
            End With
        End If
        LeggiDataMaxStartProcessing = DataStartProcessingLimiteIpotetica
    End Function

    ''' <summary>
    ''' Same steps again for the fix deadline, through dbo.FNDateFixLimit. As in the
    ''' start-processing reader, an error while reading the column is not caught here.
    ''' </summary>
    Private Function LeggiDataMaxFix(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                              ByVal SIDTipoChiamata As SqlTypes.SqlGuid, _
                              ByVal AnnoRiferimento As SqlTypes.SqlInt16, _
                              ByVal NumeroChiamata As SqlTypes.SqlInt32, _
                              ByVal SIDFornitoreSupporto As SqlTypes.SqlGuid, _
                              ByVal SIDContratto As SqlTypes.SqlGuid, _
                              ByVal SIDCopertura As SqlTypes.SqlGuid, _
                              ByVal SIDPriorità As SqlTypes.SqlGuid, _
                              ByVal DataApertura As SqlTypes.SqlDateTime, _
                              ByRef DescrizioneStato As String) As SqlTypes.SqlDateTime
        'ritorna Nothing se c'è un errore
        Dim SwErroreConnessioneSQL As Boolean
        Dim Comando As SqlClient.SqlCommand
        Dim Risultato As SqlClient.SqlDataReader
        Dim StringaComando As String
        Dim AnnoChiamata As String
        Dim MeseChiamata As String
        Dim Giornochiamata As String
        Dim OraChiamata As String
        Dim MinutoChiamata As String
        Dim DataFixLimiteIpotetica As SqlTypes.SqlDateTime = AAA_Funzioni_Visual_Basic.DATA_DUMMY


        SwErroreConnessioneSQL = False
        StringaComando = ""
        AnnoChiamata = ""
        MeseChiamata = ""
        Giornochiamata = ""
        OraChiamata = ""
        MinutoChiamata = ""

        ' Zero-padded parts rebuild the opening time to the minute; for example, a day of 5
        ' becomes 05.
        AnnoChiamata = Right("0000" & CStr(Year(CDate(DataApertura))), 4)
        MeseChiamata = Right("00" & CStr(Month(CDate(DataApertura))), 2)
        Giornochiamata = Right("00" & CStr(Day(CDate(DataApertura))), 2)
        OraChiamata = Right("00" & CStr(Hour(CDate(DataApertura))), 2)
        MinutoChiamata = Right("00" & CStr(Minute(CDate(DataApertura))), 2)

        ' Nine arguments, in the same order as for the other two deadline functions.
        StringaComando += "select dbo.FNDateFixLimit('" & SIDOrganizzazione.ToString & "',"
        StringaComando += "'" & SIDTipoChiamata.ToString() & "',"
        StringaComando += AnnoRiferimento.ToString() & ","
        StringaComando += NumeroChiamata.ToString() & ","
        StringaComando += " '" & SIDFornitoreSupporto.ToString() & "',"
        StringaComando += " '" & SIDContratto.ToString() & "',"
        StringaComando += " '" & SIDCopertura.ToString() & "',"
        StringaComando += " '" & SIDPriorità.ToString() & "',"
        StringaComando += " { ts '" & AnnoChiamata & "-" & MeseChiamata & "-" & Giornochiamata & " " & OraChiamata & ":" & MinutoChiamata & ":00.000' }) as DataFixLimiteIpotetica"

        Comando = New SqlClient.SqlCommand(StringaComando, ConnessioneSQL_internal)
        Comando.Transaction = TransazioneSQL_internal


        Try
            Risultato = Comando.ExecuteReader()

        Catch Errore As Exception

            ' The query error is not reported, and the result stays at DATA_DUMMY.
            SwErroreConnessioneSQL = True
        End Try

        If Not SwErroreConnessioneSQL Then
            With Risultato
                If .HasRows Then

                    .Read()
                    DataFixLimiteIpotetica = .GetSqlDateTime(0)
                    ' EXPIRED only when the fix limit is strictly earlier than the local current
                    ' time.
                    If CDate(DataFixLimiteIpotetica) < Now Then
                        DescrizioneStato = "EXPIRED"
                    Else
                        DescrizioneStato = "OK"
                    End If

                Else
                    SwErroreConnessioneSQL = True
                End If
                ' Closing the reader frees the shared connection for the next command.
                .Close()
            End With
        End If

        ' Returns DATA_DUMMY when the query failed or returned no row, and otherwise the date that
        ' was read.
        LeggiDataMaxFix = DataFixLimiteIpotetica
    End Function

    ''' <summary>
    ''' Fills DescrizioneOrganizzazione for the given organisation key. The output is always written
    ''' on the paths shown: the name when a row is found, the key as text when no row exists or
    ''' when the query fails. A failed query also clears the loaded flag so the next read retries.
    ''' </summary>
    Private Sub CaricaDatiOrganizzazione(ByVal SIDOrganizzazione As SqlTypes.SqlGuid, _
                                         ByRef DescrizioneOrganizzazione As SqlTypes.SqlString)


        Dim Comando As SqlClient.SqlCommand
        ' Starts at Nothing. The With block reads it only after ExecuteReader has succeeded.
        Dim Risultato As SqlClient.SqlDataReader = Nothing
        Dim StringaComando As String
        Dim SwErroreConnessioneSQL As Boolean


        SwErroreConnessioneSQL = False
        StringaComando = ""

        StringaComando = "Select DescrizioneOrganizzazione"
        StringaComando += " from Organizzazioni"
        ' Exact match on the organisation key in its text form.
        StringaComando += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"


        Comando = New SqlClient.SqlCommand(StringaComando, ConnessioneSQL_internal)
        ' Runs inside TransazioneSQL_internal, like the other reads in this class.
        Comando.Transaction = TransazioneSQL_internal

        Try
            Risultato = Comando.ExecuteReader()

        Catch Errore As Exception

            SwErroreConnessioneSQL = True
            ' The key is shown as text for now, and the next read of the property loads again.
            DescrizioneOrganizzazione = SIDOrganizzazione.ToString()
            GB_SwDatiOrganizzazioneCaricati_internal = False
        End Try

        If Not SwErroreConnessioneSQL Then
            With Risultato
                ' Only the first row is used. When no row exists, the key text takes the place of
                ' the name.
                If .HasRows Then

                    .Read()

                    ' Trimmed, so trailing blanks in the stored name do not appear in messages.
                    DescrizioneOrganizzazione = .GetString(0).Trim()

                Else
                    DescrizioneOrganizzazione = SIDOrganizzazione.ToString()
                End If

                ' Closing the reader frees the shared connection, so property reads can be mixed
                ' with template and deadline reads.
                .Close()
            End With
        End If

    End Sub


End Class
