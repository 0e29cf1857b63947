' Drives a user control with four cascading image combo boxes (support supplier, contract,
' priority type, coverage type) whose items come from SQL Server tables filtered by organisation
' and, when a first problem type is set, by database authorization functions. One of three
' CaricaDati entry points stores the connection settings, the organisation and the wanted
' selections, then empties the combos; Renderizza fills every level through
' CaricaControlli_Livello1, each level handing its resulting selection down to the next. Until the
' first render, the four Selezionato properties return stored initial SIDs instead of the combo
' Tags, and ModificaTipoProblemaInChiamataCorrente relies on that same switch to check the held
' values against new problem types before the next render. A shared loading flag stops
' programmatic loads from re-entering the user-change handlers, which reload only the levels below
' the changed combo and then raise the base-class change event.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.ModuloFunzioni
Imports LanleRix.ModuliComuni

''' <summary>
''' State lives in fields of this class and of its base class. Each loader, each check and the
''' ticket read create their own SqlConnection from StringaConnessione and close it before returning
''' on the normal path, so no connection is held between calls.
''' </summary>
Public Class ControlloCondizionatoEreditatoSelezioneSupportoEsterno350

#Region "DICHIARAZIONI CAMPI"
    ''' <summary>
    ''' Initial selections. The Selezionato properties return these while the control has not been
    ''' rendered, and the first Renderizza loads with them. CaricaDatiChiamata and the
    ''' new-problem-type checks overwrite them.
    ''' </summary>
    Dim SIDFornitoreSupportoSelezionatoIniziale_internal As System.Guid = GUID_NULLO
    ''' <summary>
    ''' Read by the first Renderizza as the contract to select. After a supplier replacement in
    ''' ModificaTipoProblemaInChiamataCorrente it holds the new supplier's SID, which is the key of
    ''' the contract row the contract loader's first pass takes (SIDContratto equal to
    ''' SIDFornitore).
    ''' </summary>
    Dim SIDContrattoSelezionatoIniziale_internal As System.Guid = GUID_NULLO
    ''' <summary>
    ''' Priority counterpart. A contract replacement writes the contract's SID here, the key of the
    ''' priority row that the priority loader puts at the top of its list.
    ''' </summary>
    Dim SIDPrioritàSelezionatoIniziale_internal As System.Guid = GUID_NULLO
    ''' <summary>
    ''' Coverage counterpart, filled the same way. When the stop flag is not set, the coverage check
    ''' can overwrite it with its own first authorized coverage.
    ''' </summary>
    Dim SIDCoperturaSelezionatoIniziale_internal As System.Guid = GUID_NULLO

    ''' <summary>
    ''' Authorization flags for the current problem types. The combo loads and checks test only
    ''' SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal, which lets the object's default
    ''' items count as authorized.
    ''' </summary>
    Dim SwAutorizzazionePerUtilizzoSenzaFornitoreEContratto_internal As Boolean = False
    Dim SwAutorizzazionePerUtilizzoConFornitoreEContratto_internal As Boolean = False
    ''' <summary>
    ''' Tested as the Or alternative in every authorization condition of the four loaders and the
    ''' four checks. With it set, a row whose SID equals the matching object default counts as
    ''' authorized even when the database function returns false for it.
    ''' </summary>
    Dim SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal As Boolean = False
    ''' <summary>
    ''' The ticket's object and its default supplier, contract, priority and coverage. Each default
    ''' counts as authorized at its level when
    ''' SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal is set.
    ''' </summary>
    Dim TipoOggetto_internal As TipoOggettoChiamata
    ''' <summary>
    ''' Read from StoricoChiamate.SIDOggetto by CaricaDatiChiamata, which sets it to GUID_NULLO when
    ''' that read throws. It has no initializer, and CaricaDatiChiamata is the only method here that
    ''' assigns it.
    ''' </summary>
    Dim SIDOggetto_internal As System.Guid
    ''' <summary>
    ''' The four defaults are handed to LeggiValoriFornitoreEContrattoPredefinitiPerOggetto350
    ''' together with TipoOggetto_internal and SIDOggetto_internal, both in CaricaDatiChiamata and
    ''' in ModificaTipoProblemaInChiamataCorrente.
    ''' </summary>
    Dim SIDFornitoreSupportoPredefinitoSuOggetto_internal As System.Guid
    ''' <summary>
    ''' Compared with SIDContratto of each contract row. It lets a contract that the authorization
    ''' function rejects still count as authorized, but only while the object-default flag is set.
    ''' </summary>
    Dim SIDContrattoPredefinitoSuOggetto_internal As System.Guid
    ''' <summary>
    ''' Compared with SIDPriorità of each priority row, under the same object-default rule.
    ''' </summary>
    Dim SIDPrioritàPredefinitoSuOggetto_internal As System.Guid
    ''' <summary>
    ''' Compared with SIDCopertura of each coverage row, under the same object-default rule.
    ''' </summary>
    Dim SIDCoperturaPredefinitoSuOggetto_internal As System.Guid

    ''' <summary>
    ''' The supplier and contract checks set this when they find a problem. While it is set, every
    ''' check skips its message and leaves its initial SID unchanged.
    ''' </summary>
    Dim SwStoppaMessaggiDiErroreSuccessivi_internal As Boolean = False
#End Region

#Region "CARICAMENTO INIZIALE DATI"
    ''' <summary>
    ''' This entry point sets neither the problem types nor the unauthorized-item flags, so they
    ''' keep whatever values the base class holds.
    ''' </summary>
    Public Sub CaricaDati(TipoConfigurazioneControllo As TipoConfigurazioneControllo,
                          SwMostraMessaggiErrore As Boolean,
                          SwConsentiComboBoxVuoti As Boolean,
                          NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short,
                          SIDOrganizzazione As System.Guid,
                          SIDFornitoreSupportoSelezionatoIniziale As System.Guid,
                          SIDContrattoSelezionatoIniziale As System.Guid,
                          SIDPrioritàSelezionatoIniziale As System.Guid,
                          SIDCoperturaSelezionatoIniziale As System.Guid)
        ' Each entry point begins with this call and then sets the never-rendered flag. A control
        ' reloaded through any entry point therefore goes back to returning the stored initial
        ' SIDs until its next Renderizza.
        InizializzaControllo(TipoConfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)
        ' The combos stay empty until Renderizza. Until then the Selezionato properties return the
        ' initial SIDs stored below.
        SwControlloMaiRenderizzato_inherited = True

        ' Every query built by the loaders and the checks filters on this organisation. It is also
        ' passed to the authorization and object-default reads.
        SIDOrganizzazione_inherited = SIDOrganizzazione

        ' The four values are stored as given. A SID that later turns out to be missing or
        ' unauthorized is not reported here; the loaders simply find no item that matches it, and
        ' their selection rule falls back.
        SIDFornitoreSupportoSelezionatoIniziale_internal = SIDFornitoreSupportoSelezionatoIniziale
        SIDContrattoSelezionatoIniziale_internal = SIDContrattoSelezionatoIniziale
        SIDPrioritàSelezionatoIniziale_internal = SIDPrioritàSelezionatoIniziale
        SIDCoperturaSelezionatoIniziale_internal = SIDCoperturaSelezionatoIniziale

        ' Decides what a loader selects when the wanted SID is not among the items it added. With
        ' True the combo is left with no selection (index -1); with False the first item is taken.
        SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti

        ' All four combos are cleared here and nothing is loaded; loading waits for Renderizza.
        ResettaImageComboBox()
    End Sub

    ''' <summary>
    ''' Like CaricaDati, but with problem types: the database authorization functions then decide
    ''' which items count as authorized.
    ''' </summary>
    Public Sub CaricaDatiConTipoProblema(TipoconfigurazioneControllo As TipoConfigurazioneControllo,
                                         SwMostraMessaggiErrore As Boolean, SwMostraElementiNonAutorizzati As Boolean,
                                         SwMostraSoloElementiNonAutorizzatiNecessari As Boolean, SwConsentiComboBoxVuoti As Boolean,
                                         NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short,
                                         SIDOrganizzazione As System.Guid,
                                         SIDTipoProblema1 As System.Guid, SIDTipoProblema2 As System.Guid, SIDTipoProblema3 As System.Guid,
                                         SIDFornitoreSupportoSelezionatoIniziale As System.Guid,
                                         SIDContrattoSelezionatoIniziale As System.Guid,
                                         SIDPrioritàSelezionatoIniziale As System.Guid,
                                         SIDCoperturaSelezionatoIniziale As System.Guid)
        InizializzaControllo(TipoconfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)
        SwControlloMaiRenderizzato_inherited = True

        SIDOrganizzazione_inherited = SIDOrganizzazione

        ' Only SIDTipoProblema1 switches the authorization functions on. Every loader and check
        ' query tests it against GUID_NULLO, while types 2 and 3 are passed to the functions as
        ' they are. With type 1 equal to GUID_NULLO, every row counts as authorized.
        SIDTipoProblema1_inherited = SIDTipoProblema1
        SIDTipoProblema2_inherited = SIDTipoProblema2
        ' This entry point does not call LeggiAutorizzazioniFornitoreEContrattoTipoProblema350 or
        ' LeggiValoriFornitoreEContrattoPredefinitiPerOggetto350. The object-default flag and the
        ' four object defaults therefore keep their current values, and on a fresh control the
        ' flag is False.
        SIDTipoProblema3_inherited = SIDTipoProblema3

        ' Same role as in CaricaDati. Nothing here checks them against the problem types; that
        ' happens only when the loaders run the authorization functions during Renderizza.
        SIDFornitoreSupportoSelezionatoIniziale_internal = SIDFornitoreSupportoSelezionatoIniziale
        SIDContrattoSelezionatoIniziale_internal = SIDContrattoSelezionatoIniziale
        SIDPrioritàSelezionatoIniziale_internal = SIDPrioritàSelezionatoIniziale
        SIDCoperturaSelezionatoIniziale_internal = SIDCoperturaSelezionatoIniziale

        ' With True, rows the authorization rejects are still listed, with the forbidden icon and
        ' a lower-case suffix. With False they are left out, so they can neither be seen nor
        ' selected.
        SwMostraElementiNonAutorizzati_inherited = SwMostraElementiNonAutorizzati
        ' Showing only the necessary unauthorized items matters only when unauthorized items are
        ' shown at all, so the flag is forced off otherwise.
        If SwMostraElementiNonAutorizzati_inherited Then
            ' With this flag also True, the supplier, contract and priority loaders list only the
            ' unauthorized row whose SID is the one to select. The coverage loader tests only
            ' SwMostraElementiNonAutorizzati and lists all unauthorized coverages.
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = SwMostraSoloElementiNonAutorizzatiNecessari
        Else
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False
        End If

        SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti

        ResettaImageComboBox()
    End Sub

    ''' <summary>
    ''' Loads from a stored ticket. The problem types and initial selections come from the database,
    ''' not from the caller.
    ''' </summary>
    Public Sub CaricaDatiConChiamata(TipoconfigurazioneControllo As TipoConfigurazioneControllo,
                                     SwMostraMessaggiErrore As Boolean, SwMostraElementiNonAutorizzati As Boolean,
                                     SwMostraSoloElementiNonAutorizzatiNecessari As Boolean, SwConsentiComboBoxVuoti As Boolean,
                                     NomeServer As String, NomeDatabase As String, ConnectionTimeOut As Short,
                                     SIDOrganizzazione As System.Guid,
                                     SIDTipoChiamata As System.Guid, AnnoRiferimento As Short, NumeroChiamata As Integer)
        InizializzaControllo(TipoconfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)
        ' Set before the ticket read so that the Selezionato properties return the initial SIDs
        ' that CaricaDatiChiamata is about to store, not the contents of combos from an earlier
        ' load.
        SwControlloMaiRenderizzato_inherited = True

        SIDOrganizzazione_inherited = SIDOrganizzazione

        ' The ticket is identified by organisation, call type, reference year and number. All four
        ' must be set before CaricaDatiChiamata, which builds its query from these fields.
        SIDTipoChiamata_inherited = SIDTipoChiamata
        AnnoRiferimento_inherited = AnnoRiferimento
        NumeroChiamata_inherited = NumeroChiamata

        ' The status is read first because ControllaVisualizzazioneControllo uses it to lock the
        ' supplier and contract on closed or cancelled tickets.
        StatusChiamata_inherited = ModuliComuni_inherited.StatusChiamata350(NomeServer, NomeDatabase,
                                                  SIDOrganizzazione,
                                                  SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)

        ' Needs the organisation, call type, year and number set above. It overwrites the problem
        ' types and the four initial SIDs with the ticket's stored values.
        CaricaDatiChiamata()

        ' These flags are set only after CaricaDatiChiamata, which does not read them. The loaders
        ' that do read them run later, inside Renderizza.
        SwMostraElementiNonAutorizzati_inherited = SwMostraElementiNonAutorizzati
        ' Same rule as in CaricaDatiConTipoProblema: the "only necessary" flag is kept only when
        ' unauthorized items are shown.
        If SwMostraElementiNonAutorizzati_inherited Then
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = SwMostraSoloElementiNonAutorizzatiNecessari
        Else
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False
        End If

        SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti

        ' The combos are cleared even when CaricaDatiChiamata could not read the ticket. The next
        ' Renderizza then selects whatever initial SIDs the fields hold at that moment.
        ResettaImageComboBox()
    End Sub

    ''' <summary>
    ''' Applies new problem types to the open ticket. It rereads the authorizations and object
    ''' defaults, then checks the held supplier, contract, priority and coverage against them,
    ''' replacing whatever is no longer authorized.
    ''' </summary>
    Public Sub ModificaTipoProblemaInChiamataCorrente(SIDTipoProblema1 As System.Guid,
                                                      SIDTipoProblema2 As System.Guid, SIDTipoProblema3 As System.Guid)
        ' The new types are stored before the authorization read below, which is passed these
        ' fields. Every later loader and check query then uses the new types too.
        SIDTipoProblema1_inherited = SIDTipoProblema1
        SIDTipoProblema2_inherited = SIDTipoProblema2
        SIDTipoProblema3_inherited = SIDTipoProblema3
        ' Cleared at the start of each call, so a message suppressed during an earlier call does
        ' not keep this call's checks silent.
        SwStoppaMessaggiDiErroreSuccessivi_internal = False
        ' Setting this flag back to True makes the four Selezionato properties return the stored
        ' initial SIDs instead of the combo selections. The checks below compare those stored
        ' values, and a replacement SID written by one check is the value the next check reads.
        If Not SwControlloMaiRenderizzato_inherited Then
            ' The properties still read the combos here because the never-rendered flag is False
            ' inside this branch, so each one returns the SID in the selected item's Tag. A combo
            ' with no selection yields GUID_NULLO through the property's Catch.
            SIDFornitoreSupportoSelezionatoIniziale_internal = SIDFornitoreSupportoSelezionato
            SIDContrattoSelezionatoIniziale_internal = SIDContrattoSelezionato
            SIDPrioritàSelezionatoIniziale_internal = SIDPrioritàSelezionato
            SIDCoperturaSelezionatoIniziale_internal = SIDCoperturaSelezionato
        End If
        ' Left True when this method returns, whether or not a check fails. The next Renderizza
        ' therefore always rebuilds from the initial SIDs, including any replacements the checks
        ' wrote.
        SwControlloMaiRenderizzato_inherited = True

        ' The three authorization flags are reread for the new types before any check runs,
        ' because the checks and the later loads test
        ' SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal.
        ModuliComuni_inherited.LeggiAutorizzazioniFornitoreEContrattoTipoProblema350(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited,
                                                              SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited,
                                                              SwAutorizzazionePerUtilizzoSenzaFornitoreEContratto_internal, SwAutorizzazionePerUtilizzoConFornitoreEContratto_internal,
                                                              SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal)

        ' Uses TipoOggetto_internal and SIDOggetto_internal as set by the last CaricaDatiChiamata.
        ' After the other entry points they hold their declaration defaults.
        ModuliComuni_inherited.LeggiValoriFornitoreEContrattoPredefinitiPerOggetto350(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited,
                                                               SIDOrganizzazione_inherited, TipoOggetto_internal, SIDOggetto_internal,
                                                               SIDFornitoreSupportoPredefinitoSuOggetto_internal, SIDContrattoPredefinitoSuOggetto_internal,
                                                               SIDPrioritàPredefinitoSuOggetto_internal, SIDCoperturaPredefinitoSuOggetto_internal)

        ' The checks go top-down: supplier, then contract, then priority and coverage. Any failure
        ' marks the control modified and empties all four combos, and the next Renderizza rebuilds
        ' them from the replaced initial SIDs because the never-rendered flag is set. If every
        ' check passes, nothing is cleared or flagged and the combos stay as they are.
        If ControllaSIDFornitoreSupportoAutorizzatoPerNuovoTipoProblema(True) Then
            ' Reached when the supplier check returned True. That covers both a held supplier that
            ' is still authorized and a failed supplier query, because a query error leaves that
            ' check's result at True.
            If ControllaSIDContrattoAutorizzatoPerNuovoTipoProblema(True) Then
                ' VB Or does not short-circuit, so the coverage check runs even after the priority
                ' check has failed. Both checks may therefore replace their initial SID in the
                ' same call.
                If ControllaSIDPrioritàAutorizzatoPerNuovoTipoProblema(True) = False Or
            ControllaSIDCoperturaAutorizzatoPerNuovoTipoProblema(True) = False Then
                    ' A priority or coverage failure marks the control modified and empties the
                    ' combos in the same way as a supplier or contract failure.
                    SwControlloModificatoMaNonSalvato_inherited = True
                    ' The combos stay empty until the caller runs Renderizza, which will load them
                    ' from the initial SIDs because the never-rendered flag is still set.
                    ResettaImageComboBox()
                    Exit Sub
                End If
            Else
                ' Example: held supplier A is authorized, held contract C is not, and the first
                ' authorized contract of A is D. The contract check reports, writes D into the
                ' contract, priority and coverage initial SIDs and returns False, so the next
                ' Renderizza loads A, D and the priority and coverage rows keyed by D where they
                ' exist. When no contract is authorized at all, nothing is written.
                SwControlloModificatoMaNonSalvato_inherited = True
                ResettaImageComboBox()
                Exit Sub
            End If
        Else
            ' Before returning False, the supplier check has either replaced all four initial SIDs
            ' or, when no supplier is authorized, left them unchanged.
            SwControlloModificatoMaNonSalvato_inherited = True
            ResettaImageComboBox()
            Exit Sub
        End If
    End Sub
#End Region

#Region "LOAD CONTROLLO_INDICAZIONE_RISOLUZIONE_INTERVENTO"
    ''' <summary>
    ''' Replaces the designer texts with resource strings, and replaces the design-time background
    ''' of the caption labels with Transparent.
    ''' </summary>
    Private Sub ControlloCondizionatoEreditatoSupportoEsterno350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Ctr As Integer = 0

        ' The texts come from My.Resources, which resolves each string for the current UI culture.
        GlobalizzaControlli()

        LabelDescrizioneFornitoriSupporto.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneContratti.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneTipiPriorità.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneTipiCopertura.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneMinutiResponse.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneMinutiStartProcessing.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneMinutiFix.BackColor = System.Drawing.Color.Transparent

        ' The tab order is reset to follow the cascade: supplier 0, contract 1, priority 2,
        ' coverage 3. This overrides the designer values.
        Ctr = 0
        ImageComboBoxFornitoriSupporto.TabIndex = Ctr
        Ctr = Ctr + 1
        ImageComboBoxContratti.TabIndex = Ctr
        Ctr = Ctr + 1
        ImageComboBoxTipiPriorità.TabIndex = Ctr
        Ctr = Ctr + 1
        ImageComboBoxTipiCopertura.TabIndex = Ctr
    End Sub

    Private Sub ImageComboBoxFornitoriSupporto_Load(sender As System.Object, e As System.EventArgs) Handles ImageComboBoxFornitoriSupporto.Load

    End Sub

    ''' <summary>
    ''' The supplier handler always resets the lower levels' wanted SIDs. The contract handler
    ''' instead keeps the supplier and reloads only below itself.
    ''' </summary>
    Private Sub ImageComboBoxFornitoriSupporto_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ImageComboBoxFornitoriSupporto.SelectedIndexChanged
        ' The loading flag is set during every programmatic load, so only user changes get past
        ' it. Without it, each load would re-enter the cascade from its own selection changes.
        If SwControlloInCaricamento_inherited = False Then
            ' Set before the reload, so the flag stays True even if the reload leaves the lower
            ' combos empty.
            SwControlloModificatoMaNonSalvato_inherited = True

            ' The lower levels get GUID_NULLO, so no old contract, priority or coverage is carried
            ' over to the new supplier. Each level falls back to its default pick.
            CaricaControlli_Livello2(SIDFornitoreSupportoSelezionato, GUID_NULLO, GUID_NULLO, GUID_NULLO)

            ' The change is announced only after the cascade has reloaded, so listeners read
            ' settled values.
            EseguiEventoClasseBaseValoriModificati()

        End If
    End Sub

    Private Sub ImageComboBoxContratti_Load(sender As System.Object, e As System.EventArgs) Handles ImageComboBoxContratti.Load

    End Sub

    Private Sub ImageComboContratti_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ImageComboBoxContratti.SelectedIndexChanged
        ' Same guard as in the supplier handler. The Clear calls and SelectedIndex assignments
        ' made during the loads run with the flag set, so they stop here.
        If SwControlloInCaricamento_inherited = False Then
            SwControlloModificatoMaNonSalvato_inherited = True

            ' The supplier stays as it is; only priority and coverage reload for the new contract.
            CaricaControlli_Livello3(SIDFornitoreSupportoSelezionato, SIDContrattoSelezionato, GUID_NULLO, GUID_NULLO)

            ' Raised after CaricaControlli_Livello3 has set the loading flag back to False and
            ' refreshed the labels.
            EseguiEventoClasseBaseValoriModificati()
        End If
    End Sub


    Private Sub ImageComboTipiPriorità_Load(sender As System.Object, e As System.EventArgs) Handles ImageComboBoxTipiPriorità.Load

    End Sub

    Private Sub ImageComboTipiPriorità_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ImageComboBoxTipiPriorità.SelectedIndexChanged
        If SwControlloInCaricamento_inherited = False Then
            SwControlloModificatoMaNonSalvato_inherited = True

            ' Priority has no dependent combo, so only the minute labels and the enabled states
            ' are refreshed.
            ControllaValorizzazioneControllo()

            ' Called after ControllaValorizzazioneControllo. Here it re-evaluates the priority
            ' combo's enabled state from its new selection.
            ControllaVisualizzazioneControllo()

            EseguiEventoClasseBaseValoriModificati()
        End If
    End Sub


    Private Sub ImageComboTipiCopertura_Load(sender As System.Object, e As System.EventArgs) Handles ImageComboBoxTipiCopertura.Load

    End Sub

    Private Sub ImageComboTipiCopertura_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ImageComboBoxTipiCopertura.SelectedIndexChanged
        If SwControlloInCaricamento_inherited = False Then
            SwControlloModificatoMaNonSalvato_inherited = True

            ' Coverage has no dependent combo either, so a change only refreshes the coverage
            ' periods and the enabled states.
            ControllaValorizzazioneControllo()

            ' Same order as for priority: labels and periods first, then the enabled states, then
            ' the event.
            ControllaVisualizzazioneControllo()

            EseguiEventoClasseBaseValoriModificati()
        End If
    End Sub

#End Region

#Region "VISUALIZZAZIONE CONTROLLO"
    ''' <summary>
    ''' Only the seven caption labels are set here. The value labels, such as LabelTipoContratto and
    ''' the three minute labels, are filled by the Visualizza methods.
    ''' </summary>
    Private Sub GlobalizzaControlli()
        LabelDescrizioneFornitoriSupporto.Text = My.Resources.Fornitore
        LabelDescrizioneContratti.Text = My.Resources.Contratto
        LabelDescrizioneTipiPriorità.Text = My.Resources.Tipo_priorità
        LabelDescrizioneTipiCopertura.Text = My.Resources.Tipo_copertura
        LabelDescrizioneMinutiResponse.Text = My.Resources.Assegnazione
        LabelDescrizioneMinutiStartProcessing.Text = My.Resources.Lavorazione
        LabelDescrizioneMinutiFix.Text = My.Resources.Chiusura
    End Sub

    ''' <summary>
    ''' Clears all four combos under the loading flag, so any SelectedIndexChanged raised by Clear
    ''' does not start a cascade.
    ''' </summary>
    Private Sub ResettaImageComboBox()
        ' Unlike the loaders, which call Clear on the combo itself, this empties each combo's
        ' Items collection.
        SwControlloInCaricamento_inherited = True

        ImageComboBoxFornitoriSupporto.Items.Clear()
        ImageComboBoxContratti.Items.Clear()
        ImageComboBoxTipiPriorità.Items.Clear()
        ImageComboBoxTipiCopertura.Items.Clear()

        ' Sets the flag to False whatever its previous value. Calling this from inside a running
        ' cascade would let later selection changes reach the handlers.
        SwControlloInCaricamento_inherited = False
    End Sub

    ''' <summary>
    ''' Full cascade from the supplier level. Each level loads only if the level above ended with a
    ''' selection. Otherwise the lower combos are emptied, so they never show items of a previous
    ''' supplier or contract.
    ''' </summary>
    Private Sub CaricaControlli_Livello1(SIDFornitoreIniziale As System.Guid, SIDContrattoIniziale As System.Guid, SIDPrioritàIniziale As System.Guid, SIDCoperturaIniziale As System.Guid)
        ' Level 1 is called only by Renderizza, both on the first render and on a refresh.
        SwControlloInCaricamento_inherited = True

        ' The supplier combo is always reloaded first. Its selection, or the lack of one, decides
        ' how far the cascade goes.
        CaricaImageComboBoxFornitoriSupporto(SIDFornitoreIniziale)
        ' Example: if the wanted supplier is missing and SwConsentiComboBoxVuoti is True, no
        ' supplier is selected and contract, priority and coverage are all cleared below. With
        ' SwConsentiComboBoxVuoti False, the first supplier is taken and the cascade continues
        ' with it.
        If ImageComboBoxFornitoriSupporto.SelectedItem IsNot Nothing Then
            ' The supplier chosen by the load is read back through the property, not taken from
            ' the SID passed in, because the wanted supplier may be missing or unauthorized.
            CaricaImageComboBoxContratti(SIDFornitoreSupportoSelezionato, SIDContrattoIniziale)
            If ImageComboBoxContratti.SelectedItem IsNot Nothing Then
                ' Priority and coverage depend only on supplier and contract, not on each other,
                ' so both are loaded from the same two values.
                CaricaImageComboBoxTipiPriorità(SIDFornitoreSupportoSelezionato, SIDContrattoSelezionato, SIDPrioritàIniziale)
                CaricaImageComboBoxTipiCopertura(SIDFornitoreSupportoSelezionato, SIDContrattoSelezionato, SIDCoperturaIniziale)
            Else
                ' Without a contract, the two lowest combos are cleared rather than reloaded, so
                ' they cannot keep the items of an earlier contract.
                ImageComboBoxTipiPriorità.Items.Clear()
                ImageComboBoxTipiCopertura.Items.Clear()
            End If
        Else
            ' Without a supplier, all three lower combos are cleared and no contract query is run.
            ImageComboBoxContratti.Items.Clear()
            ImageComboBoxTipiPriorità.Items.Clear()
            ImageComboBoxTipiCopertura.Items.Clear()
        End If

        ' Labels and enabled states are refreshed while the loading flag is still set, so these
        ' updates cannot trigger the change handlers.
        ControllaValorizzazioneControllo()
        ' Runs after all loads, so the enabled states reflect the final selections. In the ENABLED
        ' configuration, a combo without a selection is disabled.
        ControllaVisualizzazioneControllo()

        ' Cleared only after every load, selection and refresh in the cascade is done.
        SwControlloInCaricamento_inherited = False
    End Sub

    ''' <summary>
    ''' Cascade used after a supplier change: contracts, then priority and coverage for whichever
    ''' contract the load selected.
    ''' </summary>
    Private Sub CaricaControlli_Livello2(SIDFornitoreSupportoIniziale As System.Guid, SIDContrattoIniziale As System.Guid, SIDPrioritàIniziale As System.Guid, SIDCoperturaIniziale As System.Guid)
        ' Called only from the supplier change handler, with the new supplier SID and GUID_NULLO
        ' for the three lower levels.
        SwControlloInCaricamento_inherited = True

        ' The contract query uses the supplier parameter, while priority and coverage below take
        ' the supplier from the property. In the handler's call, both are the same supplier.
        CaricaImageComboBoxContratti(SIDFornitoreSupportoIniziale, SIDContrattoIniziale)
        If ImageComboBoxContratti.SelectedItem IsNot Nothing Then
            CaricaImageComboBoxTipiPriorità(SIDFornitoreSupportoSelezionato, SIDContrattoSelezionato, SIDPrioritàIniziale)
            CaricaImageComboBoxTipiCopertura(SIDFornitoreSupportoSelezionato, SIDContrattoSelezionato, SIDCoperturaIniziale)
        Else
            ImageComboBoxTipiPriorità.Items.Clear()
            ImageComboBoxTipiCopertura.Items.Clear()
        End If

        ControllaValorizzazioneControllo()
        ControllaVisualizzazioneControllo()

        SwControlloInCaricamento_inherited = False
    End Sub

    ''' <summary>
    ''' Cascade used after a contract change. It reloads only priority and coverage, using the
    ''' selections already in the combos above.
    ''' </summary>
    Private Sub CaricaControlli_Livello3(SIDFornitoreSupportoIniziale As System.Guid, SIDContrattoIniziale As System.Guid, SIDPrioritàIniziale As System.Guid, SIDCoperturaIniziale As System.Guid)
        ' Called only from the contract change handler.
        SwControlloInCaricamento_inherited = True

        ' Supplier and contract are taken from the Selezionato properties rather than from the
        ' parameters, so the reload follows what the properties report now.
        CaricaImageComboBoxTipiPriorità(SIDFornitoreSupportoSelezionato, SIDContrattoSelezionato, SIDPrioritàIniziale)
        CaricaImageComboBoxTipiCopertura(SIDFornitoreSupportoSelezionato, SIDContrattoSelezionato, SIDCoperturaIniziale)

        ControllaValorizzazioneControllo()
        ControllaVisualizzazioneControllo()

        SwControlloInCaricamento_inherited = False
    End Sub

    ''' <summary>
    ''' Fills the supplier combo. The system supplier comes first, then the rest by description.
    ''' Each Tag is an OggettoFornitore, which SIDFornitoreSupportoSelezionato reads back.
    ''' </summary>
    Private Sub CaricaImageComboBoxFornitoriSupporto(SIDFornitoreDaSelezionare As System.Guid)
        ' A fresh connection is created for each call. Once it has opened, the Finally below
        ' closes it however the reads end.
        Dim Conn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        ' Starts as Nothing so the Finally can tell whether a reader was ever created.
        Dim Dtr As SqlClient.SqlDataReader = Nothing

        Dim Stmt As String = ""

        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim SIDFornitore As Guid
        Dim DescrizioneFornitore As String = ""

        Dim SwDisabled As Boolean = False
        Dim SwAutorizzazioneFornitore As Boolean = False

        Dim ImageControlItem As ImageControls.ImageControlItem

        ' -1 means the wanted SID was not among the items added. The selection rule at the end
        ' then falls back.
        Dim IndiceDaSelezionare As Integer = -1
        ' Counts the items added so far across both passes. Its value at each add is that item's
        ' position in the combo.
        Dim IndexFornitoreDaSelezionare As Integer = 0
        ' Becomes True as soon as any item is added, authorized or not. It drives both the
        ' selection rule and the empty-list warning.
        Dim SwAlmenoUnAutorizzato As Boolean = False

        ' The connection string is built from the server and database names held in the base
        ' class.
        Conn = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            Conn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If Not SwErrore Then
            ' This Try has a Finally but no Catch. An exception from a row read still leaves the
            ' method, but only after the reader and connection have been closed.
            Try
            ' Items are cleared only after the connection has opened. If Open fails, the previous
            ' items stay in the combo and only the error message is shown.
            ImageComboBoxFornitoriSupporto.Clear()
            ' The Enabled value set here is provisional. ControllaVisualizzazioneControllo sets
            ' the final state after the whole cascade.
            ImageComboBoxFornitoriSupporto.Enabled = True

            ' The reads below go by position: 0 SID, 1 description, 2 disabled, 3 notes, 4
            ' authorization. Any change to this select list must be mirrored there.
            Stmt = "Select SIDFornitore, DescrizioneFornitore, SwDisabled, NoteFornitore,"
            ' For each row the function receives the fixed organisation and problem types, the
            ' row's own SIDFornitore, and GUID_NULLO in the contract argument. The contract
            ' loaders pass each row's SIDContratto there instead.
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                Stmt = Stmt & "   dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_inherited.ToString & "',"
                Stmt = Stmt & "         '" & SIDTipoProblema1_inherited.ToString & "',"
                Stmt = Stmt & "         '" & SIDTipoProblema2_inherited.ToString & "',"
                Stmt = Stmt & "         '" & SIDTipoProblema3_inherited.ToString & "',"
                Stmt = Stmt & "         SIDFornitore,"
                Stmt = Stmt & "         '" & GUID_NULLO.ToString & "')"
            Else
                ' cast(1 as bit) keeps a fifth, bit-typed column, so GetBoolean at position 4
                ' reads True for every row when no problem type is set.
                Stmt = Stmt & "   cast(1 as bit)"
            End If
            Stmt = Stmt & " from Fornitori"
            ' Guid.ToString gives the hyphenated form, which SQL Server reads as a
            ' uniqueidentifier literal inside the quotes.
            Stmt = Stmt & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            ' The first pass reads only the system supplier (GUID_SISTEMA), so when it is listed
            ' it is always the top item. The second pass adds every other supplier of the
            ' organisation by description.
            Stmt = Stmt & "   and SIDFornitore = '" & GUID_SISTEMA.ToString & "'"

            ' Reset before each query, so the flag reflects only this query's outcome.
            SwErrore = False
            Cmd = New SqlClient.SqlCommand(Stmt, Conn)
            Try
                Dtr = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            If Not SwErrore Then
                With Dtr
                    ' Only the first row is read in this pass, because the where clause matches
                    ' only the system supplier.
                    If .HasRows Then
                        .Read()

                        Dim Ctr As Integer = 0

                        SIDFornitore = .GetGuid(Ctr)
                        Ctr = Ctr + 1
                        ' Descriptions are trimmed before any suffix is added, so the shown text
                        ' carries no padding from the column.
                        DescrizioneFornitore = .GetString(Ctr).Trim
                        Ctr = Ctr + 1
                        SwDisabled = .GetBoolean(Ctr)
                        Ctr = Ctr + 1
                        ' Column 3 is read and discarded. The read only keeps the position count
                        ' in step with the select list.
                        .GetString(Ctr).Trim()
                        Ctr = Ctr + 1

                        SwAutorizzazioneFornitore = .GetBoolean(Ctr)

                        ' Disabled suppliers are still listed, only tagged with an upper-case
                        ' label. Disabling a supplier does not remove it from the choice.
                        If SwDisabled Then
                            ' The Disabilitato suffix is added to DescrizioneFornitore itself. It
                            ' therefore also appears in the OggettoFornitore built below, and an
                            ' unauthorized item shows it before its own lower-case suffix.
                            DescrizioneFornitore = DescrizioneFornitore & " (" & My.Resources.Disabilitato.ToUpper & ")"
                        End If

                        ' A row counts as authorized if the database function says so, or if the
                        ' object's defaults are allowed and this is the object's default supplier.
                        ' Without a problem type the column is cast(1 as bit), so every row counts
                        ' as authorized.
                        If SwAutorizzazioneFornitore Or
                        (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And
                         SIDFornitoreSupportoPredefinitoSuOggetto_internal = SIDFornitore) Then
                            SwAlmenoUnAutorizzato = True

                            ' This Tag object is what SIDFornitoreSupportoSelezionato reads back,
                            ' so every listed row, authorized or not, gets one.
                            Dim OggettoFornitore As New OggettoFornitore(SIDFornitore, DescrizioneFornitore)

                            ImageControlItem = New ImageControls.ImageControlItem()
                            ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FORNITORE))
                            ImageControlItem.Text = DescrizioneFornitore
                            ImageControlItem.Tag = OggettoFornitore
                            ImageComboBoxFornitoriSupporto.AddItem(ImageControlItem)

                            ' IndexFornitoreDaSelezionare counts only rows actually added, in both
                            ' branches and across both passes, so it always equals the combo index
                            ' of the item just added. A skipped row must not advance it, or the
                            ' wrong item would be selected.
                            If SIDFornitore = SIDFornitoreDaSelezionare Then
                                ' A later row with the same SID would overwrite the index. Since
                                ' the two passes split rows by GUID_SISTEMA, the system supplier
                                ' can match only here.
                                IndiceDaSelezionare = IndexFornitoreDaSelezionare
                            End If
                            IndexFornitoreDaSelezionare = IndexFornitoreDaSelezionare + 1
                        ElseIf (SwMostraElementiNonAutorizzati_inherited And Not SwMostraSoloElementiNonAutorizzatiNecessari_inherited) Or
                           (SwMostraElementiNonAutorizzati_inherited And SwMostraSoloElementiNonAutorizzatiNecessari_inherited And SIDFornitore = SIDFornitoreDaSelezionare) Then
                            ' Unauthorized rows that are listed also set this flag. The "no usable
                            ' suppliers" warning below appears only when the list ends up
                            ' completely empty.
                            SwAlmenoUnAutorizzato = True

                            ' Worked cases for this ElseIf: show True and only-necessary False
                            ' lists every unauthorized supplier; show True and only-necessary True
                            ' lists one only if it is the supplier to select; show False lists
                            ' none. In that last case an unauthorized wanted supplier cannot be
                            ' matched, and the selection rule falls back.
                            Dim OggettoFornitore As New OggettoFornitore(SIDFornitore, DescrizioneFornitore)

                            ImageControlItem = New ImageControls.ImageControlItem()
                            ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FORNITORE_VIETATO))
                            ' The lower-case suffix follows any Disabilitato suffix, so a disabled
                            ' unauthorized supplier shows both.
                            ImageControlItem.Text = DescrizioneFornitore & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                            ImageControlItem.Tag = OggettoFornitore
                            ImageComboBoxFornitoriSupporto.AddItem(ImageControlItem)

                            If SIDFornitore = SIDFornitoreDaSelezionare Then
                                IndiceDaSelezionare = IndexFornitoreDaSelezionare
                            End If
                            IndexFornitoreDaSelezionare = IndexFornitoreDaSelezionare + 1
                        End If
                    End If
                    ' A SqlConnection normally allows only one open reader at a time. This reader
                    ' is closed before the second query runs on the same connection.
                    .Close()
                End With

                ' The second pass shares IndexFornitoreDaSelezionare with the first, so indices
                ' continue after the system supplier.
                Stmt = "Select SIDFornitore, DescrizioneFornitore, SwDisabled, NoteFornitore,"
                ' Same column list as the first pass, so the positional reads in the loop stay
                ' valid.
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    Stmt = Stmt & "   dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_inherited.ToString & "',"
                    Stmt = Stmt & "         '" & SIDTipoProblema1_inherited.ToString & "',"
                    Stmt = Stmt & "         '" & SIDTipoProblema2_inherited.ToString & "',"
                    Stmt = Stmt & "         '" & SIDTipoProblema3_inherited.ToString & "',"
                    Stmt = Stmt & "         SIDFornitore,"
                    Stmt = Stmt & "         '" & GUID_NULLO.ToString & "')"
                Else
                    Stmt = Stmt & "   cast(1 as bit)"
                End If
                Stmt = Stmt & " from Fornitori"
                Stmt = Stmt & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
                ' The system supplier is excluded here because the first pass has already handled
                ' it. Without this test it would be considered twice.
                Stmt = Stmt & "   and SIDFornitore <> '" & GUID_SISTEMA.ToString & "'"
                ' Sorting only applies to the rows after the system supplier, which stays on top.
                Stmt = Stmt & " order by DescrizioneFornitore"

                SwErrore = False
                Cmd = New SqlClient.SqlCommand(Stmt, Conn)
                Try
                    Dtr = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try
                If Not SwErrore Then
                    With Dtr
                        If .HasRows Then

                            ' Each remaining row goes through the same authorization test and
                            ' index bookkeeping as the first pass.
                            While .Read()

                                ' A Dim with an initializer inside a loop body runs on every
                                ' iteration, so Ctr restarts at 0 for each row.
                                Dim Ctr As Integer = 0

                                SIDFornitore = .GetGuid(Ctr)
                                Ctr = Ctr + 1
                                DescrizioneFornitore = .GetString(Ctr).Trim
                                Ctr = Ctr + 1
                                SwDisabled = .GetBoolean(Ctr)
                                Ctr = Ctr + 1
                                .GetString(Ctr).Trim()
                                Ctr = Ctr + 1

                                SwAutorizzazioneFornitore = .GetBoolean(Ctr)

                                If SwDisabled Then
                                    DescrizioneFornitore = DescrizioneFornitore & " (" & My.Resources.Disabilitato.ToUpper & ")"
                                End If

                                ' Same condition as the first pass. The object default is matched
                                ' by SID, so at most one supplier gains authorization this way.
                                If SwAutorizzazioneFornitore Or
                                (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And
                                 SIDFornitoreSupportoPredefinitoSuOggetto_internal = SIDFornitore) Then
                                    SwAlmenoUnAutorizzato = True

                                    Dim OggettoFornitore As New OggettoFornitore(SIDFornitore, DescrizioneFornitore)

                                    ImageControlItem = New ImageControls.ImageControlItem()
                                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FORNITORE))


                                    ImageControlItem.Text = DescrizioneFornitore
                                    ImageControlItem.Tag = OggettoFornitore
                                    ImageComboBoxFornitoriSupporto.AddItem(ImageControlItem)

                                    If SIDFornitore = SIDFornitoreDaSelezionare Then
                                        IndiceDaSelezionare = IndexFornitoreDaSelezionare
                                    End If
                                    IndexFornitoreDaSelezionare = IndexFornitoreDaSelezionare + 1
                                ElseIf (SwMostraElementiNonAutorizzati_inherited And Not SwMostraSoloElementiNonAutorizzatiNecessari_inherited) Or
                                   (SwMostraElementiNonAutorizzati_inherited And SwMostraSoloElementiNonAutorizzatiNecessari_inherited And SIDFornitore = SIDFornitoreDaSelezionare) Then
                                    SwAlmenoUnAutorizzato = True

                                    Dim OggettoFornitore As New OggettoFornitore(SIDFornitore, DescrizioneFornitore)

                                    ImageControlItem = New ImageControls.ImageControlItem()
                                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FORNITORE_VIETATO))
                                    ImageControlItem.Text = DescrizioneFornitore & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                    ImageControlItem.Tag = OggettoFornitore
                                    ImageComboBoxFornitoriSupporto.AddItem(ImageControlItem)

                                    If SIDFornitore = SIDFornitoreDaSelezionare Then
                                        IndiceDaSelezionare = IndexFornitoreDaSelezionare
                                    End If
                                    IndexFornitoreDaSelezionare = IndexFornitoreDaSelezionare + 1
                                End If
                            End While
                        End If
                        ' Closed inside the Try, so the Finally finds it already closed and only
                        ' closes the connection.
                        .Close()
                    End With
                Else
                    ' Reached when the second query fails. This item is appended after anything
                    ' the first pass added, and index 0 is the first item in the list, which is
                    ' the system supplier if it was added.
                    ImageControlItem = New ImageControls.ImageControlItem()
                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FORNITORE_VIETATO))
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboBoxFornitoriSupporto.AddItem(ImageControlItem)
                    ImageComboBoxFornitoriSupporto.SelectedIndex = 0
                End If
            Else
                ' When the system-supplier read fails, the combo holds a single ACCESSO_NEGATO
                ' item with no Tag, and the error message follows below.
                ImageControlItem = New ImageControls.ImageControlItem()
                ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FORNITORE_VIETATO))
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxFornitoriSupporto.AddItem(ImageControlItem)
                ImageComboBoxFornitoriSupporto.SelectedIndex = 0
            End If
            Finally
                ' Closes the reader only if it exists and is still open. The connection is closed
                ' in every case that reached this Try.
                If Dtr IsNot Nothing AndAlso Not Dtr.IsClosed Then Dtr.Close()
                Conn.Close()
            End Try
        End If

        ' Errors are reported only when the caller asked for messages, and no selection rule is
        ' applied after an error.
        If SwErrore Then
            ' MessaggioErrore holds the exception text of whichever step failed: Open, the first
            ' query or the second query.
            If SwMostraMessaggiErrore_inherited Then
                MsgBox(MessaggioErrore, vbCritical + vbOKOnly, My.Resources.Attenzione)
            End If
        Else

            ' Reached only without errors. The selection below may raise SelectedIndexChanged,
            ' which the loading flag set by the cascade keeps from reaching the handlers.
            If SwAlmenoUnAutorizzato Then

                ' Selection rule: pick the matched index if the wanted SID was added. Otherwise
                ' select nothing when empty combos are allowed, or else the first item. This
                ' branch is reached only when at least one item was added, so index 0 exists.
                If IndiceDaSelezionare > -1 Then
                    ' IndiceDaSelezionare was counted over added items only, so it is a valid
                    ' index here.
                    ImageComboBoxFornitoriSupporto.SelectedIndex = IndiceDaSelezionare
                Else
                    If SwConsentiComboBoxVuoti_inherited Then
                        ' With no supplier selected, CaricaControlli_Livello1 then clears the
                        ' three combos below.
                        ImageComboBoxFornitoriSupporto.SelectedIndex = -1
                    Else
                        ImageComboBoxFornitoriSupporto.SelectedIndex = 0
                    End If
                End If
            Else
                ' The warning applies only when a problem type is set, because without one every
                ' row counts as authorized. The flag lives in the base class, so the warning
                ' appears once, whichever of the four loads hits the empty case first.
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    ' In this class this flag is only ever set to True.
                    If SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = False Then
                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                        If SwMostraMessaggiErrore_inherited Then
                            ' Shown only when the caller allowed error messages. The flag above is
                            ' set even when no message appears.
                            MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_fornitori_utilizzabili, vbCritical + vbOKOnly, My.Resources.Attenzione)
                        End If
                    End If
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Fills the contract combo for one supplier, following the same steps as the supplier loader.
    ''' Each Tag is an OggettoContratto350 carrying the contract type, expiry date and ticket
    ''' counts, so the contract label needs no further query.
    ''' </summary>
    Private Sub CaricaImageComboBoxContratti(SIDFornitoreDaSelezionare As System.Guid, SIDContrattoDaSelezionare As System.Guid)
        Dim Conn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        ' Starts as Nothing and is reassigned by each pass's ExecuteReader.
        Dim Dtr As SqlClient.SqlDataReader = Nothing

        Dim Stmt As String = ""

        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim SIDContratto As Guid
        Dim DescrizioneContratto As String = ""

        Dim SwDisabled As Boolean = False
        Dim SwAutorizzazioneContratto As Boolean = False
        ' The type, date and counts start with placeholders. Each row overwrites them before its
        ' OggettoContratto350 is built.
        Dim TipoContrattoAssistenza As TipoContrattoAssistenza = StoredProcedures.TipoContrattoAssistenza.SENZA_SCADENZA
        Dim DataScadenzaContratto As Date = DATA_DUMMY
        Dim NumeroTicketMax As Integer = 0
        Dim NumeroTicketUsati As Integer = 0

        ' Set for authorized and listed unauthorized rows alike, as in the supplier loader.
        Dim SwAlmenoUnAutorizzato As Boolean = False

        Dim ImageControlItem As ImageControls.ImageControlItem

        Dim IndiceDaSelezionare As Integer = -1
        Dim IndexContrattoDaSelezionare As Integer = 0

        Conn = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            Conn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If Not SwErrore Then
            ' Cleared only after a successful Open, as in the supplier loader, so a failed Open
            ' leaves the old items in place.
            ImageComboBoxContratti.Clear()
            ImageComboBoxContratti.Enabled = True

            ' The contracts are read in two passes. The first takes only the contract whose
            ' SIDContratto equals the supplier's SID, and that row goes on top. The second pass
            ' takes the supplier's other contracts by description. The reads below go by position
            ' in this select list.
            Stmt = "Select SIDContratto, DescrizioneContratto, SwDisabled, TipoContratto, DataScadenzaContratto, NumeroTicketMax, NumeroTicketUsati,"
            ' Not … = GUID_NULLO is the same test as the <> GUID_NULLO used by the supplier
            ' loader.
            If Not SIDTipoProblema1_inherited = GUID_NULLO Then
                Stmt = Stmt & "   dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_inherited.ToString & "',"
                Stmt = Stmt & "         '" & SIDTipoProblema1_inherited.ToString & "',"
                Stmt = Stmt & "         '" & SIDTipoProblema2_inherited.ToString & "',"
                Stmt = Stmt & "         '" & SIDTipoProblema3_inherited.ToString & "',"
                Stmt = Stmt & "         SIDFornitore,"
                ' Unlike the supplier query, the row's own SIDContratto is passed, so each
                ' contract is judged together with its supplier.
                Stmt = Stmt & "         SIDContratto)"
            Else
                Stmt = Stmt & "   cast(1 as bit)"
            End If
            Stmt = Stmt & " from Contratti"
            Stmt = Stmt & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            ' SIDFornitoreDaSelezionare here is the supplier whose contracts are listed, not a SID
            ' to select. It filters both passes.
            Stmt = Stmt & "   and SIDFornitore = '" & SIDFornitoreDaSelezionare.ToString & "'"
            ' Example: a supplier S with contracts whose SIDs are S, X and Y lists the contract S
            ' first, then X and Y sorted by description.
            Stmt = Stmt & "   and SIDContratto = '" & SIDFornitoreDaSelezionare.ToString & "'"

            SwErrore = False
            Cmd = New SqlClient.SqlCommand(Stmt, Conn)
            Try
                Dtr = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            If Not SwErrore Then
                With Dtr
                    If .HasRows Then

                        ' Only one row is read in this pass; the where clause fixes both supplier
                        ' and contract.
                        .Read()

                        Dim Ctr As Integer = 0

                        SIDContratto = .GetGuid(Ctr)
                        Ctr = Ctr + 1
                        DescrizioneContratto = .GetString(Ctr).Trim
                        Ctr = Ctr + 1
                        SwDisabled = .GetBoolean(Ctr)
                        Ctr = Ctr + 1
                        ' TipoContratto is read as a tinyint and converted to
                        ' TipoContrattoAssistenza. The label code recognises only SENZA_SCADENZA,
                        ' A_SCADENZA and A_CONSUMO.
                        TipoContrattoAssistenza = .GetByte(Ctr)
                        Ctr = Ctr + 1
                        ' GetDateTime cannot read a NULL, so every row, whatever its type, must
                        ' carry an expiry date for this read to succeed.
                        DataScadenzaContratto = .GetDateTime(Ctr)
                        Ctr = Ctr + 1
                        ' The ticket counts are read as Int32. Only the A_CONSUMO label in
                        ' VisualizzaValoriContratto uses them.
                        NumeroTicketMax = .GetInt32(Ctr)
                        Ctr = Ctr + 1
                        NumeroTicketUsati = .GetInt32(Ctr)
                        Ctr = Ctr + 1

                        ' Position 7 holds either the function's bit or cast(1 as bit).
                        SwAutorizzazioneContratto = .GetBoolean(Ctr)

                        If SwDisabled Then
                            DescrizioneContratto = DescrizioneContratto & " (" & My.Resources.Disabilitato.ToUpper & ")"
                        End If

                        ' Same authorization rule as for suppliers, here with the object's default
                        ' contract.
                        If SwAutorizzazioneContratto Or
                        (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And
                         SIDContrattoPredefinitoSuOggetto_internal = SIDContratto) Then
                            SwAlmenoUnAutorizzato = True

                            ' The supplier SID stored in the Tag is the parameter, which equals
                            ' the row's supplier because the query filters on it.
                            Dim OggettoContratto As New OggettoContratto350(SIDFornitoreDaSelezionare, SIDContratto, DescrizioneContratto, TipoContrattoAssistenza, DataScadenzaContratto, NumeroTicketMax, NumeroTicketUsati)

                            ImageControlItem = New ImageControls.ImageControlItem()
                            ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_CONTRATTO)
                            ImageControlItem.Text = DescrizioneContratto
                            ImageControlItem.Tag = OggettoContratto
                            ImageComboBoxContratti.AddItem(ImageControlItem)

                            ' IndexContrattoDaSelezionare counts only rows actually added, across
                            ' both passes, so it matches the combo index.
                            If SIDContratto = SIDContrattoDaSelezionare Then
                                IndiceDaSelezionare = IndexContrattoDaSelezionare
                            End If
                            ' Counts only added items, so an unlisted unauthorized contract leaves
                            ' the indices of the later items unchanged.
                            IndexContrattoDaSelezionare = IndexContrattoDaSelezionare + 1
                        ElseIf (SwMostraElementiNonAutorizzati_inherited And Not SwMostraSoloElementiNonAutorizzatiNecessari_inherited) Or
                           (SwMostraElementiNonAutorizzati_inherited And SwMostraSoloElementiNonAutorizzatiNecessari_inherited And SIDContratto = SIDContrattoDaSelezionare) Then
                            ' Same rule as for suppliers: all unauthorized contracts when
                            ' only-necessary is off, only the wanted one when it is on.
                            SwAlmenoUnAutorizzato = True

                            Dim OggettoContratto As New OggettoContratto350(SIDFornitoreDaSelezionare, SIDContratto, DescrizioneContratto, TipoContrattoAssistenza, DataScadenzaContratto, NumeroTicketMax, NumeroTicketUsati)

                            ImageControlItem = New ImageControls.ImageControlItem()
                            ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_CONTRATTO_VIETATO)
                            ' The lower-case suffix is added to the item text only; the Tag object
                            ' keeps the description without it.
                            ImageControlItem.Text = DescrizioneContratto & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                            ImageControlItem.Tag = OggettoContratto
                            ImageComboBoxContratti.AddItem(ImageControlItem)

                            If SIDContratto = SIDContrattoDaSelezionare Then
                                IndiceDaSelezionare = IndexContrattoDaSelezionare
                            End If
                            IndexContrattoDaSelezionare = IndexContrattoDaSelezionare + 1
                        End If


                    End If
                    ' Closed before the second query is executed on the same connection.
                    .Close()
                End With

                ' The second pass repeats the select list, so the same column positions apply.
                Stmt = "Select SIDContratto, DescrizioneContratto, SwDisabled, TipoContratto, DataScadenzaContratto, NumeroTicketMax, NumeroTicketUsati,"
                If Not SIDTipoProblema1_inherited = GUID_NULLO Then
                    Stmt = Stmt & "   dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_inherited.ToString & "',"
                    Stmt = Stmt & "         '" & SIDTipoProblema1_inherited.ToString & "',"
                    Stmt = Stmt & "         '" & SIDTipoProblema2_inherited.ToString & "',"
                    Stmt = Stmt & "         '" & SIDTipoProblema3_inherited.ToString & "',"
                    Stmt = Stmt & "         SIDFornitore,"
                    Stmt = Stmt & "         SIDContratto)"
                Else
                    Stmt = Stmt & "   cast(1 as bit)"
                End If
                Stmt = Stmt & " from Contratti"
                Stmt = Stmt & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
                Stmt = Stmt & "   and SIDFornitore = '" & SIDFornitoreDaSelezionare.ToString & "'"
                ' <> keeps the first-pass contract out of this list, so no contract appears twice.
                Stmt = Stmt & "   and SIDContratto <> '" & SIDFornitoreDaSelezionare.ToString & "'"
                ' The sorted contracts follow the first-pass contract, which stays on top.
                Stmt = Stmt & "  order by DescrizioneContratto"

                SwErrore = False
                Cmd = New SqlClient.SqlCommand(Stmt, Conn)
                Try
                    Dtr = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try
                If Not SwErrore Then
                    With Dtr
                        If .HasRows Then

                            ' Each contract row is read with the same positional layout and tested
                            ' with the same authorization rule as the first pass.
                            While .Read()

                                Dim Ctr As Integer = 0

                                SIDContratto = .GetGuid(Ctr)
                                Ctr = Ctr + 1
                                DescrizioneContratto = .GetString(Ctr).Trim
                                Ctr = Ctr + 1
                                SwDisabled = .GetBoolean(Ctr)
                                Ctr = Ctr + 1
                                TipoContrattoAssistenza = .GetByte(Ctr)
                                Ctr = Ctr + 1
                                DataScadenzaContratto = .GetDateTime(Ctr)
                                Ctr = Ctr + 1
                                NumeroTicketMax = .GetInt32(Ctr)
                                Ctr = Ctr + 1
                                NumeroTicketUsati = .GetInt32(Ctr)
                                Ctr = Ctr + 1

                                SwAutorizzazioneContratto = .GetBoolean(Ctr)

                                If SwDisabled Then
                                    DescrizioneContratto = DescrizioneContratto & " (" & My.Resources.Disabilitato.ToUpper & ")"
                                End If

                                ' Same authorization rule as the first pass, with the object's
                                ' default contract as the Or alternative.
                                If SwAutorizzazioneContratto Or
                                (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And
                                 SIDContrattoPredefinitoSuOggetto_internal = SIDContratto) Then
                                    SwAlmenoUnAutorizzato = True

                                    Dim OggettoContratto As New OggettoContratto350(SIDFornitoreDaSelezionare, SIDContratto, DescrizioneContratto, TipoContrattoAssistenza, DataScadenzaContratto, NumeroTicketMax, NumeroTicketUsati)

                                    ImageControlItem = New ImageControls.ImageControlItem()
                                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_CONTRATTO)
                                    ImageControlItem.Text = DescrizioneContratto
                                    ImageControlItem.Tag = OggettoContratto
                                    ImageComboBoxContratti.AddItem(ImageControlItem)

                                    If SIDContratto = SIDContrattoDaSelezionare Then
                                        IndiceDaSelezionare = IndexContrattoDaSelezionare
                                    End If
                                    IndexContrattoDaSelezionare = IndexContrattoDaSelezionare + 1
                                ElseIf (SwMostraElementiNonAutorizzati_inherited And Not SwMostraSoloElementiNonAutorizzatiNecessari_inherited) Or
                                   (SwMostraElementiNonAutorizzati_inherited And SwMostraSoloElementiNonAutorizzatiNecessari_inherited And SIDContratto = SIDContrattoDaSelezionare) Then
                                    SwAlmenoUnAutorizzato = True

                                    Dim OggettoContratto As New OggettoContratto350(SIDFornitoreDaSelezionare, SIDContratto, DescrizioneContratto, TipoContrattoAssistenza, DataScadenzaContratto, NumeroTicketMax, NumeroTicketUsati)

                                    ImageControlItem = New ImageControls.ImageControlItem()
                                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_CONTRATTO_VIETATO)
                                    ImageControlItem.Text = DescrizioneContratto & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                    ImageControlItem.Tag = OggettoContratto
                                    ImageComboBoxContratti.AddItem(ImageControlItem)

                                    If SIDContratto = SIDContrattoDaSelezionare Then
                                        IndiceDaSelezionare = IndexContrattoDaSelezionare
                                    End If
                                    IndexContrattoDaSelezionare = IndexContrattoDaSelezionare + 1
                                End If
                            End While
                        End If
                        .Close()
                    End With
                Else
                    ' Second-query failure: the ACCESSO_NEGATO item has no Tag, so
                    ' VisualizzaValoriContratto clears the contract label when it is the selected
                    ' item.
                    ImageControlItem = New ImageControls.ImageControlItem()
                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_CONTRATTO_VIETATO))
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboBoxContratti.AddItem(ImageControlItem)
                    ImageComboBoxContratti.SelectedIndex = 0
                End If
            Else
                ImageControlItem = New ImageControls.ImageControlItem()
                ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_CONTRATTO_VIETATO))
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxContratti.AddItem(ImageControlItem)
                ImageComboBoxContratti.SelectedIndex = 0
            End If
            ' Closed on the normal path. Each pass's reader has already been closed above.
            Conn.Close()
        End If

        If SwErrore Then
            If SwMostraMessaggiErrore_inherited Then
                MsgBox(MessaggioErrore, vbCritical + vbOKOnly, My.Resources.Attenzione)
            End If
        Else

            If SwAlmenoUnAutorizzato Then
                ' The index refers to the contract combo alone; no other level's items affect it.
                If IndiceDaSelezionare > -1 Then
                    ImageComboBoxContratti.SelectedIndex = IndiceDaSelezionare
                Else
                    If SwConsentiComboBoxVuoti_inherited Then
                        ' With no contract selected, CaricaControlli_Livello1 and
                        ' CaricaControlli_Livello2 clear priority and coverage instead of loading
                        ' them.
                        ImageComboBoxContratti.SelectedIndex = -1
                    Else
                        ImageComboBoxContratti.SelectedIndex = 0
                    End If
                End If
            Else
                ' The warning needs SIDTipoProblema1, because without it every contract row counts
                ' as authorized.
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    If SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = False Then
                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                        If SwMostraMessaggiErrore_inherited Then
                            MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_contratti_utilizzabili, vbCritical + vbOKOnly, My.Resources.Attenzione)
                        End If
                    End If
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Fills the priorities of one contract. Each Tag carries the response, start-processing and
    ''' fix minutes shown in the three labels below the priority.
    ''' </summary>
    Private Sub CaricaImageComboBoxTipiPriorità(SIDFornitoreDaSelezionare As System.Guid, SIDContrattoDaSelezionare As System.Guid, SIDPrioritàDaSelezionare As System.Guid)
        Dim Conn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Dtr As SqlClient.SqlDataReader = Nothing

        Dim Stmt As String = ""

        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim SIDPriorità As Guid
        Dim DescrizionePriorità As String = ""
        Dim MinutiResponse As Short = 0
        ' These starting values are overwritten by every row before its Tag is built, so they
        ' never reach an item.
        Dim MinutiStartProcessing As Short = -1
        Dim MinutiFix As Short = 0
        Dim SwAutorizzazioneTipoPriorità As Boolean = False
        Dim SwAlmenoUnAutorizzato As Boolean = False

        Dim ImageControlItem As ImageControls.ImageControlItem

        Dim IndiceDaSelezionare As Integer = -1
        Dim IndexTipoPrioritàDaSelezionare As Integer = 0

        Conn = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            Conn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If Not SwErrore Then
            ' The old items are cleared only once the connection is open.
            ImageComboBoxTipiPriorità.Clear()
            ImageComboBoxTipiPriorità.Enabled = True

            ' The minute columns are read with GetInt16, so they must remain smallint in the
            ' database. A wider column type makes these reads throw.
            Stmt = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiStartProcessing, MinutiFix,"
            If Not SIDTipoProblema1_inherited = GUID_NULLO Then
                ' The priority function gets the row's supplier, contract and priority, so
                ' authorization is judged per priority within its contract.
                Stmt = Stmt & "   dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato('" & SIDOrganizzazione_inherited.ToString & "',"
                Stmt = Stmt & "         '" & SIDTipoProblema1_inherited.ToString & "',"
                Stmt = Stmt & "         '" & SIDTipoProblema2_inherited.ToString & "',"
                Stmt = Stmt & "         '" & SIDTipoProblema3_inherited.ToString & "',"
                Stmt = Stmt & "         SIDFornitore,"
                Stmt = Stmt & "         SIDContratto,"
                Stmt = Stmt & "         SIDPriorità)"
            Else
                Stmt = Stmt & "   cast(1 as bit)"
            End If
            ' The priorities are read in two passes, as for contracts. The first pass takes the
            ' priority whose SID equals the contract's SID and puts it on top. The second takes
            ' the rest by description.
            Stmt = Stmt & " from ContrattiTipiPriorità"
            Stmt = Stmt & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            Stmt = Stmt & "   and SIDFornitore = '" & SIDFornitoreDaSelezionare.ToString & "'"
            Stmt = Stmt & "   and SIDContratto = '" & SIDContrattoDaSelezionare.ToString & "'"
            ' First pass: the priority whose SID equals the contract SID. It is the same key that
            ' the contract check writes into the priority initial SID when it replaces a contract.
            Stmt = Stmt & "   and SIDPriorità = '" & SIDContrattoDaSelezionare.ToString & "'"

            SwErrore = False
            Cmd = New SqlClient.SqlCommand(Stmt, Conn)
            Try
                Dtr = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            If Not SwErrore Then
                With Dtr
                    If .HasRows Then

                        .Read()

                        Dim Ctr As Integer = 0

                        SIDPriorità = .GetGuid(Ctr)
                        Ctr = Ctr + 1
                        DescrizionePriorità = .GetString(Ctr).Trim
                        Ctr = Ctr + 1
                        ' The minutes are read as Int16 into Short variables and copied into the
                        ' Tag, where VisualizzaValoriTipoPriorità reads them.
                        MinutiResponse = .GetInt16(Ctr)
                        Ctr = Ctr + 1
                        MinutiStartProcessing = .GetInt16(Ctr)
                        Ctr = Ctr + 1
                        MinutiFix = .GetInt16(Ctr)
                        Ctr = Ctr + 1

                        ' Position 5 holds the priority function's bit or cast(1 as bit).
                        SwAutorizzazioneTipoPriorità = .GetBoolean(Ctr)
                        ' Same authorization rule, here with the object's default priority.
                        If SwAutorizzazioneTipoPriorità Or
                        (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And
                         SIDPrioritàPredefinitoSuOggetto_internal = SIDPriorità) Then
                            SwAlmenoUnAutorizzato = True

                            ' Supplier and contract in the Tag are the parameters, which equal the
                            ' row's values because the query filters on both.
                            Dim OggettoTipoPriorità As New OggettoContrattoTipoPriorità350(SIDFornitoreDaSelezionare, SIDContrattoDaSelezionare, SIDPriorità, MinutiResponse, MinutiStartProcessing, MinutiFix)

                            ImageControlItem = New ImageControls.ImageControlItem()
                            ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_PRIORITA)
                            ImageControlItem.Text = DescrizionePriorità
                            ImageControlItem.Tag = OggettoTipoPriorità
                            ImageComboBoxTipiPriorità.AddItem(ImageControlItem)

                            If SIDPriorità = SIDPrioritàDaSelezionare Then
                                IndiceDaSelezionare = IndexTipoPrioritàDaSelezionare
                            End If
                            IndexTipoPrioritàDaSelezionare = IndexTipoPrioritàDaSelezionare + 1
                        ElseIf (SwMostraElementiNonAutorizzati_inherited And Not SwMostraSoloElementiNonAutorizzatiNecessari_inherited) Or
                            (SwMostraElementiNonAutorizzati_inherited And SwMostraSoloElementiNonAutorizzatiNecessari_inherited And SIDPriorità = SIDPrioritàDaSelezionare) Then
                            ' Same two show-unauthorized rules as for suppliers and contracts,
                            ' including the only-necessary restriction.
                            SwAlmenoUnAutorizzato = True

                            Dim OggettoTipoPriorità As New OggettoContrattoTipoPriorità350(SIDFornitoreDaSelezionare, SIDContrattoDaSelezionare, SIDPriorità, MinutiResponse, MinutiStartProcessing, MinutiFix)

                            ImageControlItem = New ImageControls.ImageControlItem()
                            ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_PRIORITA_VIETATA)
                            ImageControlItem.Text = DescrizionePriorità & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                            ImageControlItem.Tag = OggettoTipoPriorità
                            ImageComboBoxTipiPriorità.AddItem(ImageControlItem)

                            If SIDPriorità = SIDPrioritàDaSelezionare Then
                                IndiceDaSelezionare = IndexTipoPrioritàDaSelezionare
                            End If
                            IndexTipoPrioritàDaSelezionare = IndexTipoPrioritàDaSelezionare + 1
                        End If
                    End If
                    ' Closed before the second query runs on this connection.
                    .Close()
                End With

                Stmt = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiStartProcessing, MinutiFix,"
                If Not SIDTipoProblema1_inherited = GUID_NULLO Then
                    Stmt = Stmt & "   dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato('" & SIDOrganizzazione_inherited.ToString & "',"
                    Stmt = Stmt & "         '" & SIDTipoProblema1_inherited.ToString & "',"
                    Stmt = Stmt & "         '" & SIDTipoProblema2_inherited.ToString & "',"
                    Stmt = Stmt & "         '" & SIDTipoProblema3_inherited.ToString & "',"
                    Stmt = Stmt & "         SIDFornitore,"
                    Stmt = Stmt & "         SIDContratto,"
                    Stmt = Stmt & "         SIDPriorità)"
                Else
                    Stmt = Stmt & "   cast(1 as bit)"
                End If
                Stmt = Stmt & " from ContrattiTipiPriorità"
                Stmt = Stmt & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
                Stmt = Stmt & "   and SIDFornitore = '" & SIDFornitoreDaSelezionare.ToString & "'"
                Stmt = Stmt & "   and SIDContratto = '" & SIDContrattoDaSelezionare.ToString & "'"
                ' Excludes the first-pass priority, so it is not listed twice.
                Stmt = Stmt & "   and SIDPriorità <> '" & SIDContrattoDaSelezionare.ToString & "'"
                Stmt = Stmt & "  order by DescrizionePriorità"

                SwErrore = False
                Cmd = New SqlClient.SqlCommand(Stmt, Conn)
                Try
                    Dtr = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try
                If Not SwErrore Then
                    With Dtr
                        If .HasRows Then

                            ' Each row is read with the same six-column layout as the first pass.
                            While .Read()

                                Dim Ctr As Integer = 0

                                SIDPriorità = .GetGuid(Ctr)
                                Ctr = Ctr + 1
                                DescrizionePriorità = .GetString(Ctr).Trim
                                Ctr = Ctr + 1
                                MinutiResponse = .GetInt16(Ctr)
                                Ctr = Ctr + 1
                                MinutiStartProcessing = .GetInt16(Ctr)
                                Ctr = Ctr + 1
                                MinutiFix = .GetInt16(Ctr)
                                Ctr = Ctr + 1

                                ' Read at the same position as in the first pass.
                                SwAutorizzazioneTipoPriorità = .GetBoolean(Ctr)
                                If SwAutorizzazioneTipoPriorità Or
                                (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And
                                 SIDPrioritàPredefinitoSuOggetto_internal = SIDPriorità) Then
                                    SwAlmenoUnAutorizzato = True

                                    Dim OggettoTipoPriorità As New OggettoContrattoTipoPriorità350(SIDFornitoreDaSelezionare, SIDContrattoDaSelezionare, SIDPriorità, MinutiResponse, MinutiStartProcessing, MinutiFix)

                                    ImageControlItem = New ImageControls.ImageControlItem()
                                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_PRIORITA)
                                    ImageControlItem.Text = DescrizionePriorità
                                    ImageControlItem.Tag = OggettoTipoPriorità
                                    ImageComboBoxTipiPriorità.AddItem(ImageControlItem)

                                    If SIDPriorità = SIDPrioritàDaSelezionare Then
                                        IndiceDaSelezionare = IndexTipoPrioritàDaSelezionare
                                    End If
                                    IndexTipoPrioritàDaSelezionare = IndexTipoPrioritàDaSelezionare + 1
                                ElseIf (SwMostraElementiNonAutorizzati_inherited And Not SwMostraSoloElementiNonAutorizzatiNecessari_inherited) Or
                                       (SwMostraElementiNonAutorizzati_inherited And SwMostraSoloElementiNonAutorizzatiNecessari_inherited And SIDPriorità = SIDPrioritàDaSelezionare) Then
                                    SwAlmenoUnAutorizzato = True

                                    Dim OggettoTipoPriorità As New OggettoContrattoTipoPriorità350(SIDFornitoreDaSelezionare, SIDContrattoDaSelezionare, SIDPriorità, MinutiResponse, MinutiStartProcessing, MinutiFix)

                                    ImageControlItem = New ImageControls.ImageControlItem()
                                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_PRIORITA_VIETATA)
                                    ImageControlItem.Text = DescrizionePriorità & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                    ImageControlItem.Tag = OggettoTipoPriorità
                                    ImageComboBoxTipiPriorità.AddItem(ImageControlItem)

                                    If SIDPriorità = SIDPrioritàDaSelezionare Then
                                        IndiceDaSelezionare = IndexTipoPrioritàDaSelezionare
                                    End If
                                    IndexTipoPrioritàDaSelezionare = IndexTipoPrioritàDaSelezionare + 1
                                End If
                            End While
                        End If
                        .Close()
                    End With
                Else
                    ' A second-query failure leaves this untagged item, so
                    ' VisualizzaValoriTipoPriorità empties the minute labels when it is selected.
                    ImageControlItem = New ImageControls.ImageControlItem()
                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_PRIORITA_VIETATA))
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboBoxTipiPriorità.AddItem(ImageControlItem)
                    ImageComboBoxTipiPriorità.SelectedIndex = 0
                End If
            Else
                ImageControlItem = New ImageControls.ImageControlItem()
                ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_PRIORITA_VIETATA))
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiPriorità.AddItem(ImageControlItem)
                ImageComboBoxTipiPriorità.SelectedIndex = 0
            End If
            ' Closed on the normal path after both passes.
            Conn.Close()
        End If

        If SwErrore Then
            If SwMostraMessaggiErrore_inherited Then
                MsgBox(MessaggioErrore, vbCritical + vbOKOnly, My.Resources.Attenzione)
            End If
        Else

            ' Same selection rule as the supplier and contract combos.
            If SwAlmenoUnAutorizzato Then
                If IndiceDaSelezionare > -1 Then
                    ImageComboBoxTipiPriorità.SelectedIndex = IndiceDaSelezionare
                Else
                    If SwConsentiComboBoxVuoti_inherited Then
                        ' With no priority selected, VisualizzaValoriTipoPriorità empties the
                        ' three minute labels.
                        ImageComboBoxTipiPriorità.SelectedIndex = -1
                    Else
                        ImageComboBoxTipiPriorità.SelectedIndex = 0
                    End If
                End If
            Else
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    If SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = False Then
                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                        If SwMostraMessaggiErrore_inherited Then
                            ' Shown once per control across the four loaders, because they share
                            ' the base-class flag.
                            MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_priorità_utilizzabili, vbCritical + vbOKOnly, My.Resources.Attenzione)
                        End If
                    End If
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Fills the coverage types of one contract. Each Tag carries only the three SIDs, and the
    ''' coverage periods are loaded separately by ControlloPeriodiCoperturaMultiLanguage.
    ''' </summary>
    Private Sub CaricaImageComboBoxTipiCopertura(SIDFornitoreDaSelezionare As System.Guid, SIDContrattoDaSelezionare As System.Guid, SIDCoperturaDaSelezionare As System.Guid)
        Dim Conn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Dtr As SqlClient.SqlDataReader = Nothing

        Dim Stmt As String = ""

        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim SIDCopertura As Guid
        Dim DescrizioneCopertura As String = ""
        ' Filled per row from position 2, the function's bit or cast(1 as bit).
        Dim SwAutorizzazioneTipoCopertura As Boolean = False
        Dim SwAlmenoUnAutorizzato As Boolean = False

        Dim ImageControlItem As ImageControls.ImageControlItem

        Dim IndiceDaSelezionare As Integer = -1
        Dim IndexTipoCoperturaDaSelezionare As Integer = 0

        Conn = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            Conn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If Not SwErrore Then
            ' Cleared only after a successful Open, as in the other loaders.
            ImageComboBoxTipiCopertura.Clear()
            ImageComboBoxTipiCopertura.Enabled = True

            ' The reads below go by position: 0 SID, 1 description, 2 authorization.
            Stmt = "Select SIDCopertura, DescrizioneCopertura,"
            If Not SIDTipoProblema1_inherited = GUID_NULLO Then
                ' The coverage function takes supplier, contract and coverage per row, like the
                ' priority function.
                Stmt = Stmt & "   dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato('" & SIDOrganizzazione_inherited.ToString & "',"
                Stmt = Stmt & "         '" & SIDTipoProblema1_inherited.ToString & "',"
                Stmt = Stmt & "         '" & SIDTipoProblema2_inherited.ToString & "',"
                Stmt = Stmt & "         '" & SIDTipoProblema3_inherited.ToString & "',"
                Stmt = Stmt & "         SIDFornitore,"
                Stmt = Stmt & "         SIDContratto,"
                Stmt = Stmt & "         SIDCopertura)"
            Else
                Stmt = Stmt & "   cast(1 as bit)"
            End If
            ' The coverages are read in two passes. The first takes the coverage whose SID equals
            ' the contract's SID and puts it on top. The second takes the rest by description.
            Stmt = Stmt & " from ContrattiTipiCopertura"
            Stmt = Stmt & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            Stmt = Stmt & "   and SIDFornitore = '" & SIDFornitoreDaSelezionare.ToString & "'"
            Stmt = Stmt & "   and SIDContratto = '" & SIDContrattoDaSelezionare.ToString & "'"
            ' First pass: the coverage whose SID equals the contract SID, which is the key the
            ' contract check writes into the coverage initial SID.
            Stmt = Stmt & "   and SIDCopertura = '" & SIDContrattoDaSelezionare.ToString & "'"

            SwErrore = False
            Cmd = New SqlClient.SqlCommand(Stmt, Conn)
            Try
                Dtr = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            If Not SwErrore Then
                With Dtr
                    If .HasRows Then

                        .Read()

                        Dim Ctr As Integer = 0

                        SIDCopertura = .GetGuid(Ctr)
                        Ctr = Ctr + 1
                        DescrizioneCopertura = .GetString(Ctr).Trim
                        Ctr = Ctr + 1

                        ' Coverage rows have only three columns, so the authorization bit is at
                        ' position 2.
                        SwAutorizzazioneTipoCopertura = .GetBoolean(Ctr)
                        If SwAutorizzazioneTipoCopertura Or
                        (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And
                         SIDCoperturaPredefinitoSuOggetto_internal = SIDCopertura) Then
                            SwAlmenoUnAutorizzato = True

                            ' The Tag carries only the three SIDs; descriptions and periods are
                            ' not stored in it.
                            Dim OggettoTipoCopertura As New StoredProcedures.OggettoContrattoTipoCopertura350(SIDFornitoreDaSelezionare, SIDContrattoDaSelezionare, SIDCopertura)

                            ImageControlItem = New ImageControls.ImageControlItem()
                            ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_COPERTURA)
                            ImageControlItem.Text = DescrizioneCopertura
                            ImageControlItem.Tag = OggettoTipoCopertura
                            ImageComboBoxTipiCopertura.AddItem(ImageControlItem)

                            If SIDCopertura = SIDCoperturaDaSelezionare Then
                                IndiceDaSelezionare = IndexTipoCoperturaDaSelezionare
                            End If
                            IndexTipoCoperturaDaSelezionare = IndexTipoCoperturaDaSelezionare + 1
                        ElseIf (SwMostraElementiNonAutorizzati_inherited) Then
                            ' This ElseIf tests only SwMostraElementiNonAutorizzati, so every
                            ' unauthorized coverage is listed even when only-necessary is on.
                            ' Example: with the wanted coverage authorized and two unauthorized
                            ' ones, this gives three items, while the priority loader under the
                            ' same settings would list one.
                            SwAlmenoUnAutorizzato = True

                            Dim OggettoTipoCopertura As New StoredProcedures.OggettoContrattoTipoCopertura350(SIDFornitoreDaSelezionare, SIDContrattoDaSelezionare, SIDCopertura)

                            ImageControlItem = New ImageControls.ImageControlItem()
                            ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_COPERTURA_VIETATA)
                            ImageControlItem.Text = DescrizioneCopertura & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                            ImageControlItem.Tag = OggettoTipoCopertura
                            ImageComboBoxTipiCopertura.AddItem(ImageControlItem)

                            If SIDCopertura = SIDCoperturaDaSelezionare Then
                                IndiceDaSelezionare = IndexTipoCoperturaDaSelezionare
                            End If
                            IndexTipoCoperturaDaSelezionare = IndexTipoCoperturaDaSelezionare + 1
                        End If
                    End If
                    ' Closed before the second query is executed.
                    .Close()
                End With

                Stmt = "Select SIDCopertura, DescrizioneCopertura,"
                If Not SIDTipoProblema1_inherited = GUID_NULLO Then
                    Stmt = Stmt & "   dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato('" & SIDOrganizzazione_inherited.ToString & "',"
                    Stmt = Stmt & "         '" & SIDTipoProblema1_inherited.ToString & "',"
                    Stmt = Stmt & "         '" & SIDTipoProblema2_inherited.ToString & "',"
                    Stmt = Stmt & "         '" & SIDTipoProblema3_inherited.ToString & "',"
                    Stmt = Stmt & "         SIDFornitore,"
                    Stmt = Stmt & "         SIDContratto,"
                    Stmt = Stmt & "         SIDCopertura)"
                Else
                    Stmt = Stmt & "   cast(1 as bit)"
                End If
                Stmt = Stmt & " from ContrattiTipiCopertura"
                Stmt = Stmt & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
                Stmt = Stmt & "   and SIDFornitore = '" & SIDFornitoreDaSelezionare.ToString & "'"
                Stmt = Stmt & "   and SIDContratto = '" & SIDContrattoDaSelezionare.ToString & "'"
                ' Excludes the first-pass coverage from the sorted list.
                Stmt = Stmt & "   and SIDCopertura <> '" & SIDContrattoDaSelezionare.ToString & "'"
                Stmt = Stmt & "  order by DescrizioneCopertura"

                SwErrore = False
                Cmd = New SqlClient.SqlCommand(Stmt, Conn)
                Try
                    Dtr = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try
                If Not SwErrore Then
                    With Dtr
                        If .HasRows Then

                            ' Each row is read with the same three-column layout as the first
                            ' pass.
                            While .Read()

                                Dim Ctr As Integer = 0

                                SIDCopertura = .GetGuid(Ctr)
                                Ctr = Ctr + 1
                                DescrizioneCopertura = .GetString(Ctr).Trim
                                Ctr = Ctr + 1
                                SwAutorizzazioneTipoCopertura = .GetBoolean(Ctr)
                                If SwAutorizzazioneTipoCopertura Or
                                (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And
                                 SIDCoperturaPredefinitoSuOggetto_internal = SIDCopertura) Then
                                    SwAlmenoUnAutorizzato = True

                                    Dim OggettoTipoCopertura As New StoredProcedures.OggettoContrattoTipoCopertura350(SIDFornitoreDaSelezionare, SIDContrattoDaSelezionare, SIDCopertura)

                                    ImageControlItem = New ImageControls.ImageControlItem()
                                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_COPERTURA)
                                    ImageControlItem.Text = DescrizioneCopertura
                                    ImageControlItem.Tag = OggettoTipoCopertura
                                    ImageComboBoxTipiCopertura.AddItem(ImageControlItem)

                                    If SIDCopertura = SIDCoperturaDaSelezionare Then
                                        IndiceDaSelezionare = IndexTipoCoperturaDaSelezionare
                                    End If
                                    IndexTipoCoperturaDaSelezionare = IndexTipoCoperturaDaSelezionare + 1
                                ElseIf (SwMostraElementiNonAutorizzati_inherited) Then
                                    ' The second pass uses the same rule: only
                                    ' SwMostraElementiNonAutorizzati is tested.
                                    SwAlmenoUnAutorizzato = True

                                    Dim OggettoTipoCopertura As New StoredProcedures.OggettoContrattoTipoCopertura350(SIDFornitoreDaSelezionare, SIDContrattoDaSelezionare, SIDCopertura)

                                    ImageControlItem = New ImageControls.ImageControlItem()
                                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_COPERTURA_VIETATA)
                                    ImageControlItem.Text = DescrizioneCopertura & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                    ImageControlItem.Tag = OggettoTipoCopertura
                                    ImageComboBoxTipiCopertura.AddItem(ImageControlItem)

                                    If SIDCopertura = SIDCoperturaDaSelezionare Then
                                        IndiceDaSelezionare = IndexTipoCoperturaDaSelezionare
                                    End If
                                    IndexTipoCoperturaDaSelezionare = IndexTipoCoperturaDaSelezionare + 1
                                End If
                            End While
                        End If
                        .Close()
                    End With
                Else
                    ' A second-query failure leaves this single untagged item after any first-pass
                    ' coverage.
                    ImageControlItem = New ImageControls.ImageControlItem()
                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_COPERTURA_VIETATA))
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboBoxTipiCopertura.AddItem(ImageControlItem)
                    ImageComboBoxTipiCopertura.SelectedIndex = 0
                End If
            Else
                ImageControlItem = New ImageControls.ImageControlItem()
                ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_COPERTURA_VIETATA))
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiCopertura.AddItem(ImageControlItem)
                ImageComboBoxTipiCopertura.SelectedIndex = 0
            End If
            ' Closed on the normal path after both passes.
            Conn.Close()
        End If

        If SwErrore Then
            If SwMostraMessaggiErrore_inherited Then
                MsgBox(MessaggioErrore, vbCritical + vbOKOnly, My.Resources.Attenzione)
            End If
        Else

            ' Same selection rule as the other three combos.
            If SwAlmenoUnAutorizzato Then
                If IndiceDaSelezionare > -1 Then
                    ImageComboBoxTipiCopertura.SelectedIndex = IndiceDaSelezionare
                Else
                    If SwConsentiComboBoxVuoti_inherited Then
                        ' With no coverage selected, the periods control is still given the
                        ' coverage SID from SIDCoperturaSelezionato by the refresh that follows.
                        ImageComboBoxTipiCopertura.SelectedIndex = -1
                    Else
                        ImageComboBoxTipiCopertura.SelectedIndex = 0
                    End If
                End If
            Else
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    If SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = False Then
                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                        If SwMostraMessaggiErrore_inherited Then
                            ' Subject to the same once-only base-class flag as the other loaders.
                            MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_copertura_utilizzabili, vbCritical + vbOKOnly, My.Resources.Attenzione)
                        End If
                    End If
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Reads the stored ticket: its three problem types, its current supplier, contract, priority
    ''' and coverage (which become the initial SIDs), and the object the ticket refers to. It then
    ''' loads the authorization flags and object defaults that every combo load relies on.
    ''' </summary>
    Private Sub CaricaDatiChiamata()
        Dim Conn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Dtr As SqlClient.SqlDataReader = Nothing

        Dim SwErrore As Boolean = False
        Dim Ctr As Integer
        Dim Stmt1 As String = ""
        Dim Stmt2 As String = ""
        Dim Stmt3 As String = ""

        Conn = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        ' A connection failure here shows no message. The ticket values and the authorizations are
        ' then not read, and the fields keep their previous values.
        Try
            Conn.Open()
        Catch ex As Exception
            SwErrore = True
        End Try

        If Not SwErrore Then

            ' The column order fixes the positional reads below: 0 to 2 problem types, 3 to 6
            ' supplier, contract, priority and coverage, 7 object type, 8 object SID.
            Stmt1 = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            Stmt1 = Stmt1 & "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
            Stmt1 = Stmt1 & "   TipoOggetto, SIDOggetto"
            Stmt1 = Stmt1 & " from StoricoChiamate"
            ' The ticket is matched on organisation, call type, reference year and number. Year
            ' and number are numeric, so they are concatenated without quotes.
            Stmt1 = Stmt1 & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            Stmt1 = Stmt1 & "   and SIDTipoChiamata = '" & SIDTipoChiamata_inherited.ToString & "'"
            Stmt1 = Stmt1 & "   and AnnoRiferimento = " & AnnoRiferimento_inherited.ToString
            Stmt1 = Stmt1 & "   and NumeroChiamata = " & NumeroChiamata_inherited.ToString

            Stmt1 = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            Stmt1 = Stmt1 & "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
            Stmt1 = Stmt1 & "   TipoOggetto, SIDOggetto"
            Stmt1 = Stmt1 & " from StoricoChiamate"
            Stmt1 = Stmt1 & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            Stmt1 = Stmt1 & "   and SIDTipoChiamata = '" & SIDTipoChiamata_inherited.ToString & "'"
            Stmt1 = Stmt1 & "   and AnnoRiferimento = " & AnnoRiferimento_inherited.ToString
            Stmt1 = Stmt1 & "   and NumeroChiamata = " & NumeroChiamata_inherited.ToString

            Stmt1 = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            Stmt1 = Stmt1 & "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
            Stmt1 = Stmt1 & "   TipoOggetto, SIDOggetto"
            Stmt1 = Stmt1 & " from StoricoChiamate"
            Stmt1 = Stmt1 & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            Stmt1 = Stmt1 & "   and SIDTipoChiamata = '" & SIDTipoChiamata_inherited.ToString & "'"
            Stmt1 = Stmt1 & "   and AnnoRiferimento = " & AnnoRiferimento_inherited.ToString
            Stmt1 = Stmt1 & "   and NumeroChiamata = " & NumeroChiamata_inherited.ToString

            SwErrore = False
            Cmd = New SqlClient.SqlCommand(Stmt1, Conn)
            Try
                ' Only the execution is guarded; an exception from a row read further down is not
                ' caught in this method.
                Dtr = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
            End Try
            If SwErrore Then
                SwErrore = False
                Cmd = New SqlClient.SqlCommand(Stmt2, Conn)
                Try
                    Dtr = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                End Try
                If SwErrore Then
                    SwErrore = False
                    Cmd = New SqlClient.SqlCommand(Stmt3, Conn)
                    Try
                        Dtr = Cmd.ExecuteReader()
                    Catch ex As Exception
                        SwErrore = True
                    End Try
                End If
            End If
            ' If every attempt fails, the With block and both authorization reads are skipped, and
            ' only the connection is closed. No message is shown on this path.
            If Not SwErrore Then
                With Dtr
                    ' If no ticket matches, the problem types and initial SIDs keep their previous
                    ' values. The authorization reads below still run with those values.
                    If .HasRows Then
                        ' Only the first matching row is read.
                        .Read()

                        Ctr = 0
                        ' The stored problem types replace whatever the caller set earlier.
                        ' SIDTipoProblema1 then decides whether the loaders use the authorization
                        ' functions.
                        SIDTipoProblema1_inherited = .GetGuid(Ctr)
                        Ctr = Ctr + 1
                        SIDTipoProblema2_inherited = .GetGuid(Ctr)
                        Ctr = Ctr + 1
                        SIDTipoProblema3_inherited = .GetGuid(Ctr)
                        Ctr = Ctr + 1

                        SIDFornitoreSupportoSelezionatoIniziale_internal = .GetGuid(Ctr)
                        Ctr = Ctr + 1
                        SIDContrattoSelezionatoIniziale_internal = .GetGuid(Ctr)
                        Ctr = Ctr + 1
                        SIDPrioritàSelezionatoIniziale_internal = .GetGuid(Ctr)
                        Ctr = Ctr + 1
                        SIDCoperturaSelezionatoIniziale_internal = .GetGuid(Ctr)
                        Ctr = Ctr + 1

                        ' TipoOggetto is a tinyint read as a byte and converted to
                        ' TipoOggettoChiamata.
                        TipoOggetto_internal = CType(.GetByte(Ctr), TipoOggettoChiamata)
                        Ctr = Ctr + 1
                        ' SIDOggetto may be NULL for a ticket with no object. GetGuid throws on
                        ' DBNull, so that exception is turned into GUID_NULLO here instead of
                        ' aborting the read.
                        Try
                            SIDOggetto_internal = .GetGuid(Ctr)
                        Catch ex As Exception
                            SIDOggetto_internal = GUID_NULLO
                        End Try
                    End If
                    ' Closed before the authorization reads, which take the server and database
                    ' names rather than this connection.
                    .Close()
                End With

                ' These two calls receive the fields that govern authorization: the three Sw flags
                ' and the four object defaults that every combo load tests.
                ModuliComuni_inherited.LeggiAutorizzazioniFornitoreEContrattoTipoProblema350(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited,
                                                                      SIDOrganizzazione_inherited, SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited,
                                                              SwAutorizzazionePerUtilizzoSenzaFornitoreEContratto_internal, SwAutorizzazionePerUtilizzoConFornitoreEContratto_internal,
                                                              SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal)
                ' Called with the object type and SID just read. When no ticket row matched, these
                ' are the values left from before.
                ModuliComuni_inherited.LeggiValoriFornitoreEContrattoPredefinitiPerOggetto350(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited,
                                                               SIDOrganizzazione_inherited, TipoOggetto_internal, SIDOggetto_internal,
                                                               SIDFornitoreSupportoPredefinitoSuOggetto_internal, SIDContrattoPredefinitoSuOggetto_internal,
                                                               SIDPrioritàPredefinitoSuOggetto_internal, SIDCoperturaPredefinitoSuOggetto_internal)

            End If
            ' Closed only on the path where Open succeeded.
            Conn.Close()
        End If


    End Sub

    ''' <summary>
    ''' Refreshes the labels in cascade order. It runs after every load and after every priority or
    ''' coverage change.
    ''' </summary>
    Friend Overrides Sub ControllaValorizzazioneControllo()
        ' The four refreshes run in cascade order. The contract and priority labels read the
        ' selected item's Tag directly, while coverage passes the SIDs from the properties on to
        ' the periods control.
        VisualizzaValoriFornitore(SIDFornitoreSupportoSelezionato)
        VisualizzaValoriContratto(SIDFornitoreSupportoSelezionato, SIDContrattoSelezionato)
        VisualizzaValoriTipoPriorità(SIDFornitoreSupportoSelezionato, SIDContrattoSelezionato, SIDPrioritàSelezionato)
        VisualizzaValoriTipoCopertura(SIDFornitoreSupportoSelezionato, SIDContrattoSelezionato, SIDCoperturaSelezionato)

    End Sub

    ''' <summary>
    ''' The enabled state depends on the configuration. demandTicket lets the user edit, with the
    ''' locks described below. standardTicket and packageTicket lock all four combos. Any other
    ''' configuration leaves the enabled state as it was.
    ''' </summary>
    Friend Overrides Sub ControllaVisualizzazioneControllo()
        ' Example: READ_ONLY and DISABLED disable all four combos. ENABLED enables each combo that
        ' has a selection, except supplier and contract on a CHIUSA or ANNULLATA ticket.
        Select Case TipoConfigurazioneControlloCorrente_inherited

            Case TipoConfigurazioneControllo.ENABLED
                If ImageComboBoxFornitoriSupporto.SelectedItem IsNot Nothing Then
                    Select Case StatusChiamata_inherited
                        ' On a ticket that is closed resolved, closed unresolved or cancelled, the
                        ' supplier and contract are locked. Priority and coverage below stay
                        ' editable whatever the status.
                        Case StoredProcedures.StatusChiamata.CHIUSA, StoredProcedures.StatusChiamata.CHIUSA, StoredProcedures.StatusChiamata.ANNULLATA
                            ' Only the CHIUSA and ANNULLATA values lock the supplier. Any other
                            ' status leaves it enabled when it has a selection.
                            ImageComboBoxFornitoriSupporto.Enabled = False
                        Case Else
                            ImageComboBoxFornitoriSupporto.Enabled = True
                    End Select
                Else
                    ' An empty combo is disabled, so the user cannot open a list with nothing to
                    ' choose.
                    ImageComboBoxFornitoriSupporto.Enabled = False
                End If

                ' The contract follows the same status rule as the supplier.
                If ImageComboBoxContratti.SelectedItem IsNot Nothing Then
                    Select Case StatusChiamata_inherited
                        Case StoredProcedures.StatusChiamata.CHIUSA, StoredProcedures.StatusChiamata.CHIUSA, StoredProcedures.StatusChiamata.ANNULLATA
                            ImageComboBoxContratti.Enabled = False
                        Case Else
                            ImageComboBoxContratti.Enabled = True
                    End Select
                Else
                    ImageComboBoxContratti.Enabled = False
                End If

                ' Priority and coverage depend only on having a selection; the ticket status is
                ' not consulted.
                If ImageComboBoxTipiPriorità.SelectedItem IsNot Nothing Then

                    ImageComboBoxTipiPriorità.Enabled = True
                Else
                    ImageComboBoxTipiPriorità.Enabled = False
                End If

                If ImageComboBoxTipiCopertura.SelectedItem IsNot Nothing Then

                    ImageComboBoxTipiCopertura.Enabled = True
                Else
                    ImageComboBoxTipiCopertura.Enabled = False
                End If

            ' No selection test is made here: the combos are disabled even when they hold items.
            Case TipoConfigurazioneControllo.READ_ONLY, TipoConfigurazioneControllo.DISABLED
                ImageComboBoxFornitoriSupporto.Enabled = False
                ImageComboBoxContratti.Enabled = False
                ImageComboBoxTipiPriorità.Enabled = False
                ImageComboBoxTipiCopertura.Enabled = False
        End Select
    End Sub

    Private Sub VisualizzaValoriFornitore(SIDFornitoreDaSelezionare As System.Guid)

    End Sub

    ''' <summary>
    ''' The three type tests are separate Ifs. A TipoContratto outside these three values leaves the
    ''' label with whatever text and colour it already had.
    ''' </summary>
    Private Sub VisualizzaValoriContratto(SIDFornitoreDaSelezionare As System.Guid, SIDContrattoDaSelezionare As System.Guid)
        If ImageComboBoxContratti.SelectedItem IsNot Nothing Then
            ' The Tag is assigned to an OggettoContratto350 variable without an explicit cast. An
            ' item with no Tag gives Nothing and takes the Else branch below.
            Dim OggettoContratto As OggettoContratto350 = ImageComboBoxContratti.SelectedItem.Tag
            If OggettoContratto IsNot Nothing Then
                ' The three type tests are evaluated in turn; at most one can match a given value.
                If OggettoContratto.TipoContratto = TipoContrattoAssistenza.SENZA_SCADENZA Then
                    LabelTipoContratto.Text = My.Resources.Contratto_senza_scadenza
                    LabelTipoContratto.ForeColor = Color.Black
                End If
                If OggettoContratto.TipoContratto = TipoContrattoAssistenza.A_SCADENZA Then
                    ' Only the date parts are compared, so a contract is still active on its
                    ' expiry day. With expiry on day 10, the label shows active on day 10 and
                    ' expired from day 11.
                    If OggettoContratto.DataScadenzaContratto.Date < Date.Today Then
                        ' The expiry date is formatted with FormatoDataLunga_inherited, so its
                        ' layout follows that base-class setting.
                        LabelTipoContratto.Text = My.Resources.Il_contratto_è_scaduto & ". " & My.Resources.Data_scadenza & ": " & Format(OggettoContratto.DataScadenzaContratto, FormatoDataLunga_inherited)
                        LabelTipoContratto.ForeColor = Color.Red
                    Else
                        LabelTipoContratto.Text = My.Resources.Il_contratto_è_attivo & ". " & My.Resources.Data_scadenza & ": " & Format(OggettoContratto.DataScadenzaContratto, FormatoDataLunga_inherited)
                        LabelTipoContratto.ForeColor = Color.Black
                    End If
                End If
                If OggettoContratto.TipoContratto = TipoContrattoAssistenza.A_CONSUMO Then
                    ' Used equal to max already counts as exhausted: 20 used of 20 is shown in
                    ' red, 19 of 20 in black. A NumeroTicketMax of 0 is always shown as exhausted.
                    If OggettoContratto.NumeroTicketUsati >= OggettoContratto.NumeroTicketMax Then
                        ' Used and max are shown as plain integers, for example 7/20.
                        LabelTipoContratto.Text = My.Resources.Contratto_a_consumo_scaduto & ". " & My.Resources.Ticket_utilizzati & ": " & OggettoContratto.NumeroTicketUsati & "/" & OggettoContratto.NumeroTicketMax
                        LabelTipoContratto.ForeColor = Color.Red
                    Else
                        LabelTipoContratto.Text = My.Resources.Contratto_a_consumo & ". " & My.Resources.Ticket_utilizzati & ": " & OggettoContratto.NumeroTicketUsati & "/" & OggettoContratto.NumeroTicketMax
                        LabelTipoContratto.ForeColor = Color.Black
                    End If
                End If
            Else
                ' An item without a Tag, such as the ACCESSO_NEGATO item, clears the label.
                LabelTipoContratto.Text = ""
            End If
        Else
            ' With no contract selected the label text is emptied, while its colour is left as it
            ' was.
            LabelTipoContratto.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' The minutes are shown as the plain Short values converted to text, with no unit or
    ''' formatting added.
    ''' </summary>
    Private Sub VisualizzaValoriTipoPriorità(SIDFornitore As System.Guid, SIDContratto As System.Guid, SIDPriorità As System.Guid)
        ' AndAlso stops before Tag is read when nothing is selected, and the Tag test catches
        ' untagged items such as ACCESSO_NEGATO.
        If ImageComboBoxTipiPriorità.SelectedItem IsNot Nothing AndAlso ImageComboBoxTipiPriorità.SelectedItem.Tag IsNot Nothing Then
            Dim OggettoTipoPriorità As OggettoContrattoTipoPriorità350 = ImageComboBoxTipiPriorità.SelectedItem.Tag
            ' Each Short becomes text by assignment, so 30 becomes "30".
            LabelMinutiResponse.Text = OggettoTipoPriorità.MinutiResponse
            LabelMinutiStartProcessing.Text = OggettoTipoPriorità.MinutiStartProcessing
            LabelMinutiFix.Text = OggettoTipoPriorità.MinutiFix
        Else
            ' With no priority selected, all three minute labels are emptied rather than left
            ' showing values of a previous priority.
            LabelMinutiResponse.Text = ""
            LabelMinutiStartProcessing.Text = ""
            LabelMinutiFix.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' The coverage periods are reloaded from the database on every refresh, which means after each
    ''' load and selection change. Nothing is shown until the server and database names are set.
    ''' </summary>
    Private Sub VisualizzaValoriTipoCopertura(SIDFornitoreSupporto As System.Guid, SIDContratto As System.Guid, SIDCopertura As System.Guid)
        ' The test uses And, so both names are trimmed and checked. An empty or blank name on
        ' either side skips the periods entirely.
        If NomeServer_inherited.Trim <> "" And NomeDatabase_inherited.Trim <> "" Then
            ' The periods control gets the connection settings again on every call, just before
            ' each VisualizzaValori.
            ControlloPeriodiCoperturaMultiLanguage.CaricaDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited)
            ' The periods follow whatever SIDs the caller passed. From
            ' ControllaValorizzazioneControllo, these are the current Selezionato values.
            ControlloPeriodiCoperturaMultiLanguage.VisualizzaValori(SIDOrganizzazione_inherited, SIDFornitoreSupporto, SIDContratto, SIDCopertura)
        End If
    End Sub
#End Region

#Region "CONTROLLI"
    ''' <summary>
    ''' Returns False when the supplier held in SIDFornitoreSupportoSelezionato is not authorized
    ''' for the new problem types, or when no supplier is. The first authorized supplier becomes the
    ''' replacement: the system supplier first, then the others by description.
    ''' </summary>
    Private Function ControllaSIDFornitoreSupportoAutorizzatoPerNuovoTipoProblema(SwMostraMessaggi As Boolean) As Boolean
        ' SwRet starts True and only the two failure branches at the end set it to False, so query
        ' errors leave it True.
        Dim SwRet As Boolean = True

        Dim Conn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Dtr As SqlClient.SqlDataReader = Nothing

        Dim Stmt As String = ""

        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim SIDFornitore As Guid
        Dim DescrizioneFornitore As String
        Dim SwAutorizzazioneFornitore As Boolean = False
        Dim SwAlmenoUnoAutorizzato As Boolean = False
        Dim SwSIDFornitoreSupportoSelezionatoAutorizzato As Boolean = False
        ' Holds the first authorized supplier in list order, which becomes the replacement when
        ' the held one fails.
        Dim SIDFornitoreDaSelezionare As Guid = GUID_NULLO
        Dim DescrizioneFornitoreDaSelezionare As String = ""


        Conn = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            Conn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If Not SwErrore Then

            ' Only SID, description and authorization are selected, so the authorization bit is at
            ' position 2 here rather than 4 as in the loader.
            Stmt = "Select SIDFornitore, DescrizioneFornitore,"
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                Stmt = Stmt & " dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_inherited.ToString & "',"
                Stmt = Stmt & "      '" & SIDTipoProblema1_inherited.ToString & "',"
                Stmt = Stmt & "      '" & SIDTipoProblema2_inherited.ToString & "',"
                Stmt = Stmt & "      '" & SIDTipoProblema3_inherited.ToString & "',"
                Stmt = Stmt & "      SIDFornitore,"
                Stmt = Stmt & "      '" & GUID_NULLO.ToString & "')"
            Else
                Stmt = Stmt & " cast(1 as bit)"
            End If
            Stmt = Stmt & " from Fornitori"
            Stmt = Stmt & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            ' Same two-pass split as the loader, system supplier first, so the first authorized
            ' supplier found here is the first authorized item the loader would list.
            Stmt = Stmt & "   and SIDFornitore = '" & GUID_SISTEMA.ToString & "'"

            SwErrore = False
            Cmd = New SqlClient.SqlCommand(Stmt, Conn)
            Try
                Dtr = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            If Not SwErrore Then
                With Dtr
                    If .HasRows Then
                        .Read()

                        Dim Ctr As Integer = 0

                        SIDFornitore = .GetGuid(Ctr)
                        Ctr = Ctr + 1
                        DescrizioneFornitore = .GetString(Ctr).Trim
                        Ctr = Ctr + 1

                        SwAutorizzazioneFornitore = .GetBoolean(Ctr)
                        ' Only authorized rows count here, whatever SwMostraElementiNonAutorizzati
                        ' says. A held supplier that is not authorized therefore fails this check
                        ' unless a query error occurs.
                        If SwAutorizzazioneFornitore Or
                       (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And
                        SIDFornitore = SIDFornitoreSupportoPredefinitoSuOggetto_internal) Then
                            ' SIDFornitoreSupportoSelezionato returns the initial SID here,
                            ' because ModificaTipoProblemaInChiamataCorrente set the
                            ' never-rendered flag before calling the checks.
                            If SIDFornitore = SIDFornitoreSupportoSelezionato Then
                                SwSIDFornitoreSupportoSelezionatoAutorizzato = True

                            End If

                            ' Only the first authorized row is kept as the replacement, so the
                            ' order of the two passes decides which one it is.
                            If Not SwAlmenoUnoAutorizzato Then
                                SwAlmenoUnoAutorizzato = True
                                SIDFornitoreDaSelezionare = SIDFornitore
                                DescrizioneFornitoreDaSelezionare = DescrizioneFornitore
                            End If
                        End If
                    End If
                    .Close()
                End With

                ' The second pass collects the remaining suppliers in description order,
                ' continuing the search for the first authorized one.
                Stmt = "Select SIDFornitore, DescrizioneFornitore,"
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    Stmt = Stmt & " dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_inherited.ToString & "',"
                    Stmt = Stmt & "      '" & SIDTipoProblema1_inherited.ToString & "',"
                    Stmt = Stmt & "      '" & SIDTipoProblema2_inherited.ToString & "',"
                    Stmt = Stmt & "      '" & SIDTipoProblema3_inherited.ToString & "',"
                    Stmt = Stmt & "      SIDFornitore,"
                    Stmt = Stmt & "      '" & GUID_NULLO.ToString & "')"
                Else
                    Stmt = Stmt & " cast(1 as bit)"
                End If
                Stmt = Stmt & " from Fornitori"
                Stmt = Stmt & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
                ' Excludes the system supplier already examined in the first pass.
                Stmt = Stmt & "   and SIDFornitore <> '" & GUID_SISTEMA.ToString & "'"
                Stmt = Stmt & " order by DescrizioneFornitore"

                SwErrore = False
                Cmd = New SqlClient.SqlCommand(Stmt, Conn)
                Try
                    Dtr = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try
                If Not SwErrore Then
                    With Dtr
                        If .HasRows Then

                            While .Read()

                                Dim Ctr As Integer = 0

                                SIDFornitore = .GetGuid(Ctr)
                                Ctr = Ctr + 1
                                DescrizioneFornitore = .GetString(Ctr).Trim
                                Ctr = Ctr + 1

                                SwAutorizzazioneFornitore = .GetBoolean(Ctr)
                                ' Same authorization rule as the first pass.
                                If SwAutorizzazioneFornitore Or
                               (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And
                                SIDFornitore = SIDFornitoreSupportoPredefinitoSuOggetto_internal) Then
                                    If SIDFornitore = SIDFornitoreSupportoSelezionato Then
                                        SwSIDFornitoreSupportoSelezionatoAutorizzato = True

                                    End If

                                    ' Once a replacement is found, later authorized rows can still
                                    ' confirm the held supplier but do not change the replacement.
                                    If Not SwAlmenoUnoAutorizzato Then
                                        SwAlmenoUnoAutorizzato = True
                                        SIDFornitoreDaSelezionare = SIDFornitore
                                        DescrizioneFornitoreDaSelezionare = DescrizioneFornitore
                                    End If
                                End If
                            End While
                        End If
                        .Close()
                    End With
                Else
                    ' Query errors are shown whatever SwMostraMessaggi or
                    ' SwMostraMessaggiErrore_inherited say.
                    MsgBox(MessaggioErrore, vbCritical + vbOKOnly, My.Resources.Attenzione)
                End If
            Else
                MsgBox(MessaggioErrore, vbCritical + vbOKOnly, My.Resources.Attenzione)
            End If
            ' Closed after both passes, or after the failing one.
            Conn.Close()
        End If

        ' If either read failed, SwRet stays True and no initial SID is replaced.
        If Not SwErrore Then
            If SwAlmenoUnoAutorizzato Then

                ' The held supplier is kept if any authorized row matched it, in either pass.
                If Not SwSIDFornitoreSupportoSelezionatoAutorizzato Then
                    SwRet = False
                    If Not SwStoppaMessaggiDiErroreSuccessivi_internal Then
                        SwStoppaMessaggiDiErroreSuccessivi_internal = True
                        If SwMostraMessaggi Then
                            MsgBox(My.Resources.Il_fornitore_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema & ". " _
                               & My.Resources.Il_nuovo_fornitore_selezionato_è & " " & DescrizioneFornitoreDaSelezionare, vbExclamation + vbOKOnly, My.Resources.Attenzione)
                        End If
                        ' All four initial SIDs are replaced. Because the never-rendered flag is
                        ' set at this point, the contract check that follows reads
                        ' SIDFornitoreSupportoSelezionato as this new supplier.
                        SIDFornitoreSupportoSelezionatoIniziale_internal = SIDFornitoreDaSelezionare
                        ' Example: held supplier A fails and the system supplier is the first
                        ' authorized one. All four initial SIDs become GUID_SISTEMA, so the next
                        ' Renderizza selects that supplier, then the contract with the same SID if
                        ' it is listed, then the priority and coverage keyed the same way, falling
                        ' back otherwise.
                        SIDContrattoSelezionatoIniziale_internal = SIDFornitoreDaSelezionare
                        SIDPrioritàSelezionatoIniziale_internal = SIDFornitoreDaSelezionare
                        SIDCoperturaSelezionatoIniziale_internal = SIDFornitoreDaSelezionare
                        ' These calls run with messages off. With the stop flag set just above,
                        ' they leave the SIDs written here as they are.
                        ControllaSIDContrattoAutorizzatoPerNuovoTipoProblema(False)
                        ControllaSIDPrioritàAutorizzatoPerNuovoTipoProblema(False)
                        ControllaSIDCoperturaAutorizzatoPerNuovoTipoProblema(False)
                    End If
                End If
            Else
                ' When no supplier at all is authorized, the check returns False and shows the
                ' critical message only if no earlier check has already reported.
                SwRet = False
                If Not SwStoppaMessaggiDiErroreSuccessivi_internal Then
                    SwStoppaMessaggiDiErroreSuccessivi_internal = True
                    If SwMostraMessaggi Then
                        ' The warning depends on the caller's SwMostraMessaggi, while the stop
                        ' flag above is set either way.
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_fornitori_utilizzabili, vbCritical + vbOKOnly, My.Resources.Attenzione)
                    End If
                End If
            End If
        End If

        Return SwRet
    End Function

    ''' <summary>
    ''' Same check as for the supplier, applied to the contracts of the held supplier. It compares
    ''' against SIDContrattoSelezionato, which still reads the stored value here.
    ''' </summary>
    Private Function ControllaSIDContrattoAutorizzatoPerNuovoTipoProblema(SwMostraMessaggi As Boolean) As Boolean
        ' Starts True; only the failure branches at the end set it to False, so a query error
        ' leaves it True.
        Dim SwRet As Boolean = True

        Dim Conn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Dtr As SqlClient.SqlDataReader = Nothing

        Dim Stmt As String = ""

        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim SIDContratto As Guid
        Dim DescrizioneContratto As String
        Dim SwAutorizzazioneContratto As Boolean = False
        Dim SwAlmenoUnoAutorizzato As Boolean = False
        Dim SwSIDContrattoSelezionatoAutorizzato As Boolean = False
        Dim SIDContrattoDaSelezionare As Guid = GUID_NULLO
        Dim DescrizioneContrattoDaSelezionare As String = ""


        Conn = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            Conn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If Not SwErrore Then

            ' Three columns, with the authorization bit at position 2, as in the supplier check.
            Stmt = "Select SIDContratto, DescrizioneContratto,"
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                Stmt = Stmt & " dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_inherited.ToString & "',"
                Stmt = Stmt & "      '" & SIDTipoProblema1_inherited.ToString & "',"
                Stmt = Stmt & "      '" & SIDTipoProblema2_inherited.ToString & "',"
                Stmt = Stmt & "      '" & SIDTipoProblema3_inherited.ToString & "',"
                Stmt = Stmt & "      SIDFornitore,"
                Stmt = Stmt & "      SIDContratto)"
            Else
                Stmt = Stmt & " cast(1 as bit)"
            End If
            Stmt = Stmt & " from Contratti"
            Stmt = Stmt & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            ' The supplier comes from SIDFornitoreSupportoSelezionato, which reads the initial
            ' SID. After a supplier replacement, that is already the new supplier.
            Stmt = Stmt & "   and SIDFornitore = '" & SIDFornitoreSupportoSelezionato.ToString & "'"
            Stmt = Stmt & "   and SIDContratto = '" & SIDFornitoreSupportoSelezionato.ToString & "'"

            SwErrore = False
            Cmd = New SqlClient.SqlCommand(Stmt, Conn)
            Try
                Dtr = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            If Not SwErrore Then
                With Dtr
                    If .HasRows Then
                        .Read()

                        Dim Ctr As Integer = 0

                        SIDContratto = .GetGuid(Ctr)
                        Ctr = Ctr + 1
                        DescrizioneContratto = .GetString(Ctr).Trim
                        Ctr = Ctr + 1

                        SwAutorizzazioneContratto = .GetBoolean(Ctr)
                        If SwAutorizzazioneContratto Or
                 (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And
                  SIDContratto = SIDContrattoPredefinitoSuOggetto_internal) Then
                            ' Compared with the held contract, which after a supplier replacement
                            ' is the supplier's own SID.
                            If SIDContratto = SIDContrattoSelezionato Then
                                SwSIDContrattoSelezionatoAutorizzato = True

                            End If

                            If Not SwAlmenoUnoAutorizzato Then
                                SwAlmenoUnoAutorizzato = True
                                SIDContrattoDaSelezionare = SIDContratto
                                DescrizioneContrattoDaSelezionare = DescrizioneContratto
                            End If
                        End If
                    End If
                    .Close()
                End With

                Stmt = "Select SIDContratto, DescrizioneContratto,"
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    Stmt = Stmt & " dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_inherited.ToString & "',"
                    Stmt = Stmt & "      '" & SIDTipoProblema1_inherited.ToString & "',"
                    Stmt = Stmt & "      '" & SIDTipoProblema2_inherited.ToString & "',"
                    Stmt = Stmt & "      '" & SIDTipoProblema3_inherited.ToString & "',"
                    Stmt = Stmt & "      SIDFornitore,"
                    Stmt = Stmt & "      SIDContratto)"
                Else
                    Stmt = Stmt & " cast(1 as bit)"
                End If
                Stmt = Stmt & " from Contratti"
                Stmt = Stmt & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
                Stmt = Stmt & "   and SIDFornitore = '" & SIDFornitoreSupportoSelezionato.ToString & "'"
                ' Excludes the first-pass contract, mirroring the contract loader's split.
                Stmt = Stmt & "   and SIDContratto <> '" & SIDFornitoreSupportoSelezionato.ToString & "'"
                Stmt = Stmt & " order by DescrizioneContratto"

                SwErrore = False
                Cmd = New SqlClient.SqlCommand(Stmt, Conn)
                Try
                    Dtr = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try
                If Not SwErrore Then
                    With Dtr
                        If .HasRows Then

                            While .Read()

                                Dim Ctr As Integer = 0

                                SIDContratto = .GetGuid(Ctr)
                                Ctr = Ctr + 1
                                DescrizioneContratto = .GetString(Ctr).Trim
                                Ctr = Ctr + 1

                                SwAutorizzazioneContratto = .GetBoolean(Ctr)
                                If SwAutorizzazioneContratto Or
                     (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And
                      SIDContratto = SIDContrattoPredefinitoSuOggetto_internal) Then
                                    If SIDContratto = SIDContrattoSelezionato Then
                                        SwSIDContrattoSelezionatoAutorizzato = True

                                    End If

                                    If Not SwAlmenoUnoAutorizzato Then
                                        SwAlmenoUnoAutorizzato = True
                                        SIDContrattoDaSelezionare = SIDContratto
                                        DescrizioneContrattoDaSelezionare = DescrizioneContratto
                                    End If
                                End If
                            End While
                        End If
                        .Close()
                    End With
                Else
                    ' Shown regardless of the caller's message settings.
                    MsgBox(MessaggioErrore, vbCritical + vbOKOnly, My.Resources.Attenzione)
                End If
            Else
                MsgBox(MessaggioErrore, vbCritical + vbOKOnly, My.Resources.Attenzione)
            End If
            Conn.Close()
        End If

        If Not SwErrore Then
            If SwAlmenoUnoAutorizzato Then

                ' The held contract survives if any authorized row in either pass matched it.
                If Not SwSIDContrattoSelezionatoAutorizzato Then
                    SwRet = False
                    If Not SwStoppaMessaggiDiErroreSuccessivi_internal Then
                        SwStoppaMessaggiDiErroreSuccessivi_internal = True
                        If SwMostraMessaggi Then
                            MsgBox(My.Resources.Il_contratto_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema & ". " _
                           & My.Resources.Il_nuovo_contratto_selezionato_è & " " & DescrizioneContrattoDaSelezionare, vbExclamation + vbOKOnly, My.Resources.Attenzione)
                        End If
                        ' The contract, priority and coverage initial SIDs are replaced, and the
                        ' next Renderizza selects by these values.
                        SIDContrattoSelezionatoIniziale_internal = SIDContrattoDaSelezionare
                        ' Priority and coverage get the contract's SID, the key of the first-pass
                        ' rows in the priority and coverage loaders.
                        SIDPrioritàSelezionatoIniziale_internal = SIDContrattoDaSelezionare
                        SIDCoperturaSelezionatoIniziale_internal = SIDContrattoDaSelezionare
                        ' As in the supplier check, these run with messages off after the stop
                        ' flag has been set.
                        ControllaSIDPrioritàAutorizzatoPerNuovoTipoProblema(False)
                        ControllaSIDCoperturaAutorizzatoPerNuovoTipoProblema(False)
                    End If
                End If
            Else
                ' When no contract at all is authorized, the check returns False, and the stop
                ' flag is set even if no message was shown.
                SwRet = False
                ' Here the message comes before the flag is set, the reverse of the supplier
                ' check's order; the outcome is the same.
                If Not SwStoppaMessaggiDiErroreSuccessivi_internal Then
                    If SwMostraMessaggi Then
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_contratti_utilizzabili, vbCritical + vbOKOnly, My.Resources.Attenzione)
                    End If
                    SwStoppaMessaggiDiErroreSuccessivi_internal = True
                End If

            End If
        End If

        ' False only when an authorized contract exists but the held one is not among them, or
        ' when none is authorized.
        Return SwRet
    End Function

    ''' <summary>
    ''' Priority check. A replacement is written only to the priority initial SID, and this check
    ''' does not set the stop flag, so the coverage check after it can still report.
    ''' </summary>
    Private Function ControllaSIDPrioritàAutorizzatoPerNuovoTipoProblema(SwMostraMessaggi As Boolean) As Boolean
        ' Same start as the other checks: True unless a failure branch below changes it.
        Dim SwRet As Boolean = True

        Dim Conn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Dtr As SqlClient.SqlDataReader = Nothing

        Dim Stmt As String = ""

        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim SIDPriorità As Guid
        Dim DescrizionePriorità As String
        Dim SwAutorizzazioneTipoPriorità As Boolean = False
        Dim SwAlmenoUnoAutorizzato As Boolean = False
        Dim SwSIDPrioritàSelezionatoAutorizzato As Boolean = False
        Dim SIDPrioritàDaSelezionare As Guid = GUID_NULLO
        Dim DescrizionePrioritàDaSelezionare As String = ""


        Conn = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            Conn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If Not SwErrore Then

            Stmt = "Select SIDPriorità, DescrizionePriorità,"
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                Stmt = Stmt & " dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato('" & SIDOrganizzazione_inherited.ToString & "',"
                Stmt = Stmt & "      '" & SIDTipoProblema1_inherited.ToString & "',"
                Stmt = Stmt & "      '" & SIDTipoProblema2_inherited.ToString & "',"
                Stmt = Stmt & "      '" & SIDTipoProblema3_inherited.ToString & "',"
                Stmt = Stmt & "      SIDFornitore, SIDContratto, SIDPriorità)"
            Else
                Stmt = Stmt & " cast(1 as bit)"
            End If
            Stmt = Stmt & " from ContrattiTipiPriorità"
            Stmt = Stmt & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            ' Filters on the held supplier and contract as the properties return them at this
            ' moment, including any replacement written by earlier checks.
            Stmt = Stmt & "   and SIDFornitore = '" & SIDFornitoreSupportoSelezionato.ToString & "'"
            Stmt = Stmt & "   and SIDContratto = '" & SIDContrattoSelezionato.ToString & "'"
            ' First pass: the priority keyed by the contract SID, as in the priority loader.
            Stmt = Stmt & "   and SIDPriorità = '" & SIDContrattoSelezionato.ToString & "'"

            SwErrore = False
            Cmd = New SqlClient.SqlCommand(Stmt, Conn)
            Try
                Dtr = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            If Not SwErrore Then
                With Dtr
                    If .HasRows Then
                        .Read()

                        Dim Ctr As Integer = 0

                        SIDPriorità = .GetGuid(Ctr)
                        Ctr = Ctr + 1
                        DescrizionePriorità = .GetString(Ctr).Trim

                        Ctr = Ctr + 1

                        SwAutorizzazioneTipoPriorità = .GetBoolean(Ctr)
                        If SwAutorizzazioneTipoPriorità Or
                 (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And
                  SIDPriorità = SIDPrioritàPredefinitoSuOggetto_internal) Then
                            ' Compared with the held priority, read through the property as the
                            ' stored initial SID.
                            If SIDPriorità = SIDPrioritàSelezionato Then
                                SwSIDPrioritàSelezionatoAutorizzato = True

                            End If

                            If Not SwAlmenoUnoAutorizzato Then
                                SwAlmenoUnoAutorizzato = True
                                SIDPrioritàDaSelezionare = SIDPriorità
                                DescrizionePrioritàDaSelezionare = DescrizionePriorità
                            End If
                        End If
                    End If
                    .Close()
                End With

                Stmt = "Select SIDPriorità, DescrizionePriorità,"
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    Stmt = Stmt & " dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato('" & SIDOrganizzazione_inherited.ToString & "',"
                    Stmt = Stmt & "      '" & SIDTipoProblema1_inherited.ToString & "',"
                    Stmt = Stmt & "      '" & SIDTipoProblema2_inherited.ToString & "',"
                    Stmt = Stmt & "      '" & SIDTipoProblema3_inherited.ToString & "',"
                    Stmt = Stmt & "      SIDFornitore, SIDContratto, SIDPriorità)"
                Else
                    Stmt = Stmt & " cast(1 as bit)"
                End If
                Stmt = Stmt & " from ContrattiTipiPriorità"
                Stmt = Stmt & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
                Stmt = Stmt & "   and SIDFornitore = '" & SIDFornitoreSupportoSelezionato.ToString & "'"
                Stmt = Stmt & "   and SIDContratto = '" & SIDContrattoSelezionato.ToString & "'"
                Stmt = Stmt & "   and SIDPriorità <> '" & SIDContrattoSelezionato.ToString & "'"
                Stmt = Stmt & " order by DescrizionePriorità"

                SwErrore = False
                Cmd = New SqlClient.SqlCommand(Stmt, Conn)
                Try
                    Dtr = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try
                If Not SwErrore Then
                    With Dtr
                        If .HasRows Then

                            While .Read()

                                Dim Ctr As Integer = 0

                                SIDPriorità = .GetGuid(Ctr)
                                Ctr = Ctr + 1
                                DescrizionePriorità = .GetString(Ctr).Trim

                                Ctr = Ctr + 1

                                SwAutorizzazioneTipoPriorità = .GetBoolean(Ctr)
                                If SwAutorizzazioneTipoPriorità Or
                 (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And
                  SIDPriorità = SIDPrioritàPredefinitoSuOggetto_internal) Then
                                    If SIDPriorità = SIDPrioritàSelezionato Then
                                        SwSIDPrioritàSelezionatoAutorizzato = True

                                    End If

                                    If Not SwAlmenoUnoAutorizzato Then
                                        SwAlmenoUnoAutorizzato = True
                                        SIDPrioritàDaSelezionare = SIDPriorità
                                        DescrizionePrioritàDaSelezionare = DescrizionePriorità
                                    End If
                                End If
                            End While
                        End If
                        .Close()
                    End With
                Else
                    MsgBox(MessaggioErrore, vbCritical + vbOKOnly, My.Resources.Attenzione)
                End If
            Else
                MsgBox(MessaggioErrore, vbCritical + vbOKOnly, My.Resources.Attenzione)
            End If
            Conn.Close()
        End If

        If Not SwErrore Then
            If SwAlmenoUnoAutorizzato Then

                If Not SwSIDPrioritàSelezionatoAutorizzato Then
                    SwRet = False
                    If Not SwStoppaMessaggiDiErroreSuccessivi_internal Then
                        If SwMostraMessaggi Then
                            MsgBox(My.Resources.La_priorità_precedentemente_assegnata_al_ticket_non_è_autorizzata_per_il_nuovo_tipo_di_problema & ". " _
                           & My.Resources.La_nuova_priorità_selezionata_è & " " & DescrizionePrioritàDaSelezionare, vbExclamation + vbOKOnly, My.Resources.Attenzione)
                        End If
                        ' Written only when no earlier check has set the stop flag. After a
                        ' supplier or contract replacement, the priority keeps the SID those
                        ' checks wrote.
                        SIDPrioritàSelezionatoIniziale_internal = SIDPrioritàDaSelezionare
                    End If
                End If
            Else
                ' With no authorized priority, False is returned and the initial SID is left
                ' unchanged.
                SwRet = False
                If Not SwStoppaMessaggiDiErroreSuccessivi_internal Then
                    If SwMostraMessaggi Then
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_priorità_utilizzabili, vbCritical + vbOKOnly, My.Resources.Attenzione)
                    End If

                End If

            End If
        End If

        ' Returned to ModificaTipoProblemaInChiamataCorrente, which tests it together with the
        ' coverage result.
        Return SwRet
    End Function

    ''' <summary>
    ''' Coverage check, with the same pattern as the priority check. A replacement is written only
    ''' to the coverage initial SID.
    ''' </summary>
    Private Function ControllaSIDCoperturaAutorizzatoPerNuovoTipoProblema(SwMostraMessaggi As Boolean) As Boolean
        ' Same start as the other checks: True unless a failure branch below changes it.
        Dim SwRet As Boolean = True

        Dim Conn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim Dtr As SqlClient.SqlDataReader = Nothing

        Dim Stmt As String = ""

        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim SIDCopertura As Guid
        Dim DescrizioneCopertura As String
        Dim SwAutorizzazioneCopertura As Boolean = False
        Dim SwAlmenoUnoAutorizzato As Boolean = False
        Dim SwSIDCoperturaSelezionatoAutorizzato As Boolean = False
        Dim SIDCoperturaDaSelezionare As Guid = GUID_NULLO
        Dim DescrizioneCoperturaDaSelezionare As String = ""


        Conn = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            Conn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If Not SwErrore Then

            Stmt = "Select SIDCopertura, DescrizioneCopertura,"
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                Stmt = Stmt & " dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato('" & SIDOrganizzazione_inherited.ToString & "',"
                Stmt = Stmt & "      '" & SIDTipoProblema1_inherited.ToString & "',"
                Stmt = Stmt & "      '" & SIDTipoProblema2_inherited.ToString & "',"
                Stmt = Stmt & "      '" & SIDTipoProblema3_inherited.ToString & "',"
                Stmt = Stmt & "      SIDFornitore, SIDContratto, SIDCopertura)"
            Else
                Stmt = Stmt & " cast(1 as bit)"
            End If
            Stmt = Stmt & " from ContrattiTipiCopertura"
            Stmt = Stmt & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            ' Supplier and contract come from the properties, as in the priority check.
            Stmt = Stmt & "   and SIDFornitore = '" & SIDFornitoreSupportoSelezionato.ToString & "'"
            Stmt = Stmt & "   and SIDContratto = '" & SIDContrattoSelezionato.ToString & "'"
            ' First pass: the coverage keyed by the contract SID, as in the coverage loader.
            Stmt = Stmt & "   and SIDCopertura = '" & SIDContrattoSelezionato.ToString & "'"

            SwErrore = False
            Cmd = New SqlClient.SqlCommand(Stmt, Conn)
            Try
                Dtr = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            If Not SwErrore Then
                With Dtr
                    If .HasRows Then
                        .Read()

                        Dim Ctr As Integer = 0

                        SIDCopertura = .GetGuid(Ctr)
                        Ctr = Ctr + 1
                        DescrizioneCopertura = .GetString(Ctr).Trim

                        Ctr = Ctr + 1

                        SwAutorizzazioneCopertura = .GetBoolean(Ctr)
                        If SwAutorizzazioneCopertura Or
                 (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And
                  SIDCopertura = SIDCoperturaPredefinitoSuOggetto_internal) Then
                            ' Compared with the held coverage, read through the property as the
                            ' stored initial SID.
                            If SIDCopertura = SIDCoperturaSelezionato Then
                                SwSIDCoperturaSelezionatoAutorizzato = True

                            End If

                            If Not SwAlmenoUnoAutorizzato Then
                                SwAlmenoUnoAutorizzato = True
                                SIDCoperturaDaSelezionare = SIDCopertura
                                DescrizioneCoperturaDaSelezionare = DescrizioneCopertura
                            End If
                        End If
                    End If
                    .Close()
                End With

                Stmt = "Select SIDCopertura, DescrizioneCopertura,"
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    Stmt = Stmt & " dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato('" & SIDOrganizzazione_inherited.ToString & "',"
                    Stmt = Stmt & "      '" & SIDTipoProblema1_inherited.ToString & "',"
                    Stmt = Stmt & "      '" & SIDTipoProblema2_inherited.ToString & "',"
                    Stmt = Stmt & "      '" & SIDTipoProblema3_inherited.ToString & "',"
                    Stmt = Stmt & "      SIDFornitore, SIDContratto, SIDCopertura)"
                Else
                    Stmt = Stmt & " cast(1 as bit)"
                End If
                Stmt = Stmt & " from ContrattiTipiCopertura"
                Stmt = Stmt & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
                Stmt = Stmt & "   and SIDFornitore = '" & SIDFornitoreSupportoSelezionato.ToString & "'"
                Stmt = Stmt & "   and SIDContratto = '" & SIDContrattoSelezionato.ToString & "'"
                Stmt = Stmt & "   and SIDCopertura <> '" & SIDContrattoSelezionato.ToString & "'"
                Stmt = Stmt & " order by DescrizioneCopertura"

                SwErrore = False
                Cmd = New SqlClient.SqlCommand(Stmt, Conn)
                Try
                    Dtr = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try
                If Not SwErrore Then
                    With Dtr
                        If .HasRows Then

                            While .Read()

                                Dim Ctr As Integer = 0

                                SIDCopertura = .GetGuid(Ctr)
                                Ctr = Ctr + 1
                                DescrizioneCopertura = .GetString(Ctr).Trim

                                Ctr = Ctr + 1

                                SwAutorizzazioneCopertura = .GetBoolean(Ctr)
                                If SwAutorizzazioneCopertura Or
                 (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And
                  SIDCopertura = SIDCoperturaPredefinitoSuOggetto_internal) Then
                                    If SIDCopertura = SIDCoperturaSelezionato Then
                                        SwSIDCoperturaSelezionatoAutorizzato = True

                                    End If

                                    If Not SwAlmenoUnoAutorizzato Then
                                        SwAlmenoUnoAutorizzato = True
                                        SIDCoperturaDaSelezionare = SIDCopertura
                                        DescrizioneCoperturaDaSelezionare = DescrizioneCopertura
                                    End If
                                End If
                            End While
                        End If
                        .Close()
                    End With
                Else
                    MsgBox(MessaggioErrore, vbCritical + vbOKOnly, My.Resources.Attenzione)
                End If
            Else
                MsgBox(MessaggioErrore, vbCritical + vbOKOnly, My.Resources.Attenzione)
            End If
            Conn.Close()
        End If

        If Not SwErrore Then
            If SwAlmenoUnoAutorizzato Then

                If Not SwSIDCoperturaSelezionatoAutorizzato Then
                    SwRet = False
                    If Not SwStoppaMessaggiDiErroreSuccessivi_internal Then
                        If SwMostraMessaggi Then
                            MsgBox(My.Resources.La_copertura_precedentemente_assegnata_al_ticket_non_è_autorizzata_per_il_nuovo_tipo_di_problema & ". " _
                           & My.Resources.La_nuova_copertura_selezionata_è & " " & DescrizioneCoperturaDaSelezionare, vbExclamation + vbOKOnly, My.Resources.Attenzione)
                        End If
                        ' Same guard as the priority check: with the stop flag set, the coverage
                        ' initial SID stays as an earlier check wrote it.
                        SIDCoperturaSelezionatoIniziale_internal = SIDCoperturaDaSelezionare
                    End If
                End If
            Else

                ' No authorized coverage: False, a critical message when allowed, and no
                ' replacement.
                SwRet = False
                If Not SwStoppaMessaggiDiErroreSuccessivi_internal Then
                    If SwMostraMessaggi Then
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_coperture_utilizzabili, vbCritical + vbOKOnly, My.Resources.Attenzione)
                    End If

                End If

            End If
        End If

        ' Because VB Or does not short-circuit, this runs even when the priority check has already
        ' returned False.
        Return SwRet
    End Function
#End Region

#Region "GERARCHIA CONTROLLO"
    ''' <summary>
    ''' Builds the whole cascade. The first call uses the initial SIDs. Later calls reload every
    ''' level while keeping the current selection wherever that item still exists.
    ''' </summary>
    Public Sub Renderizza()

        ' Example: after CaricaDatiConChiamata the flag is True, so the ticket's stored values are
        ' used. A second Renderizza later passes the current selections instead.
        If SwControlloMaiRenderizzato_inherited Then
            ' The flag is cleared before loading. Inside CaricaControlli_Livello1 the Selezionato
            ' properties therefore already read the freshly filled combos when each level passes
            ' its selection down to the next.
            SwControlloMaiRenderizzato_inherited = False
            ' The SIDs are passed by value into the cascade, so the loads cannot change the stored
            ' initial fields.
            CaricaControlli_Livello1(SIDFornitoreSupportoSelezionatoIniziale_internal, SIDContrattoSelezionatoIniziale_internal, SIDPrioritàSelezionatoIniziale_internal, SIDCoperturaSelezionatoIniziale_internal)
        Else
            ' Reloading from the current selection picks up database changes without losing what
            ' the user chose.
            CaricaControlli_Livello1(SIDFornitoreSupportoSelezionato, SIDContrattoSelezionato, SIDPrioritàSelezionato, SIDCoperturaSelezionato)
        End If
    End Sub

    ''' <summary>
    ''' Focus goes to the supplier combo, the first step of the cascade and tab index 0.
    ''' </summary>
    Public Sub SetFocusIniziale()
        ImageComboBoxFornitoriSupporto.Focus()
    End Sub

    ''' <summary>
    ''' With no item selected, reading SelectedItem.Tag throws, and the Catch supplies GUID_NULLO,
    ''' so a combo without a selection yields GUID_NULLO after rendering.
    ''' </summary>
    Public ReadOnly Property SIDFornitoreSupportoSelezionato As System.Guid
        Get
            Dim SUDFornitoreSupporto As System.Guid
            Dim OggettoFornitore As OggettoFornitore

            Try
                ' Tag is assigned without an explicit cast. A Tag that is not an OggettoFornitore
                ' makes this assignment throw, and the Catch falls back to GUID_NULLO.
                OggettoFornitore = ImageComboBoxFornitoriSupporto.SelectedItem.Tag
            Catch ex As Exception
                OggettoFornitore = New OggettoFornitore(GUID_NULLO, "")
            End Try

            ' Until the first Renderizza the combo is empty or stale, so the stored initial SID is
            ' returned. ModificaTipoProblemaInChiamataCorrente sets the flag again so that its
            ' checks read the stored values through this path.
            If SwControlloMaiRenderizzato_inherited Then
                SUDFornitoreSupporto = SIDFornitoreSupportoSelezionatoIniziale_internal
            Else
                SUDFornitoreSupporto = OggettoFornitore.SIDFornitore
            End If

            Return SUDFornitoreSupporto
        End Get
    End Property

    ''' <summary>
    ''' Same rule as SIDFornitoreSupportoSelezionato: the stored value before the first render,
    ''' afterwards the SID from the selected item's Tag.
    ''' </summary>
    Public ReadOnly Property SIDContrattoSelezionato As System.Guid
        Get
            Dim SUDContratto As System.Guid
            Dim OggettoContratto As OggettoContratto350

            Try
                OggettoContratto = ImageComboBoxContratti.SelectedItem.Tag
            Catch ex As Exception
                ' The fallback object carries GUID_NULLO SIDs and placeholder contract data; only
                ' its SIDContratto is used.
                OggettoContratto = New OggettoContratto350(GUID_NULLO, GUID_NULLO, "", TipoContrattoAssistenza.SENZA_SCADENZA, DATA_DUMMY, 0, 0)
            End Try

            If SwControlloMaiRenderizzato_inherited Then
                SUDContratto = SIDContrattoSelezionatoIniziale_internal
            Else
                SUDContratto = OggettoContratto.SIDContratto
            End If

            Return SUDContratto
        End Get
    End Property

    ''' <summary>
    ''' Same rule as for the supplier, applied to the priority combo.
    ''' </summary>
    Public ReadOnly Property SIDPrioritàSelezionato As System.Guid
        Get
            Dim SUDPriorità As System.Guid
            Dim OggettoPriorità As OggettoContrattoTipoPriorità350

            Try
                OggettoPriorità = ImageComboBoxTipiPriorità.SelectedItem.Tag
                ' An item with no Tag, such as ACCESSO_NEGATO, also maps to GUID_NULLO here.
                If OggettoPriorità Is Nothing Then OggettoPriorità = New OggettoContrattoTipoPriorità350(GUID_NULLO, GUID_NULLO, GUID_NULLO, 0, 0, 0)
            Catch ex As Exception
                OggettoPriorità = New OggettoContrattoTipoPriorità350(GUID_NULLO, GUID_NULLO, GUID_NULLO, 0, 0, 0)
            End Try

            If SwControlloMaiRenderizzato_inherited Then
                SUDPriorità = SIDPrioritàSelezionatoIniziale_internal
            Else
                SUDPriorità = OggettoPriorità.SIDPriorità
            End If

            Return SUDPriorità
        End Get
    End Property
    ''' <summary>
    ''' Same rule as for the supplier, applied to the coverage combo.
    ''' </summary>
    Public ReadOnly Property SIDCoperturaSelezionato As System.Guid
        Get
            Dim SUDTipoPriorità As System.Guid
            Dim OggettoTipoCopertura As OggettoContrattoTipoCopertura350

            Try
                OggettoTipoCopertura = ImageComboBoxTipiCopertura.SelectedItem.Tag
            Catch ex As Exception
                ' The fallback carries GUID_NULLO for all three SIDs; only SIDCopertura is
                ' returned.
                OggettoTipoCopertura = New OggettoContrattoTipoCopertura350(GUID_NULLO, GUID_NULLO, GUID_NULLO)
            End Try

            If SwControlloMaiRenderizzato_inherited Then
                SUDTipoPriorità = SIDCoperturaSelezionatoIniziale_internal
            Else
                SUDTipoPriorità = OggettoTipoCopertura.SIDCopertura
            End If

            Return SUDTipoPriorità
        End Get
    End Property
    ''' <summary>
    ''' Set by every user change and by a failing problem-type check; this class only ever sets it
    ''' to True.
    ''' </summary>
    Public ReadOnly Property SwControlloModificatoMaNonSalvato As Boolean
        Get
            ' The value is held in the base-class field, which the handlers and
            ' ModificaTipoProblemaInChiamataCorrente set to True.
            Return SwControlloModificatoMaNonSalvato_inherited
        End Get
    End Property

#End Region

End Class
