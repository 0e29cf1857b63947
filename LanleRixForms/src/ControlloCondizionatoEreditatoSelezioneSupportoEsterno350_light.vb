' Lets the operator pick a support supplier, contract, priority and coverage through four
' cascading combos filled from SQL Server. A caller stores settings and initial SIDs with one of
' the CaricaDati methods, then calls Renderizza, which clears the never-rendered flag and loads
' the levels top-down; the selection handlers reload only the levels below a change. Each loader
' and check runs two queries, first the row keyed by the parent SID or the system supplier, then
' the rest by description, and judges each row by an authorisation bit or the object's defaults.
' ModificaTipoProblemaInChiamataCorrente reruns the checks, which rewrite the shared initial SIDs.
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports System.Data.SqlClient

''' <summary>
''' This control holds four cascading combos: support supplier, contract, priority and coverage.
''' Each level is queried for the selection of the level above and filtered by the ticket's problem
''' type. Nothing is queried until Renderizza. Until then, the Selezionato properties return the
''' SIDs given to the CaricaDati methods.
''' </summary>
Public Class ControlloCondizionatoEreditatoSelezioneSupportoEsterno350_light
    Inherits LanleRix.Forms.ControlloCondizionatoBase

#Region "Proprietà Private"

    ''' <summary>
    ''' These are the selections requested by the caller or read from the stored ticket. The
    ''' Selezionato properties return them while SwControlloMaiRenderizzato_inherited is True, and
    ''' Renderizza uses them to pick the first items.
    ''' </summary>
    Private SIDFornitoreSupportoSelezionatoIniziale_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' Besides the CaricaDati paths and CaricaDatiChiamata, these initial fields are written in two
    ''' other places. ModificaTipoProblemaInChiamataCorrente copies the current combo selections
    ''' into them when the control was already rendered. The check functions overwrite them with the
    ''' first authorised SID of their level. Renderizza's first pass hands all four to
    ''' CaricaControlli_Livello1 as the SIDs each loader tries to select.
    ''' </summary>
    Private SIDContrattoSelezionatoIniziale_internal As Guid = GUID_NULLO
    Private SIDPrioritàSelezionatoIniziale_internal As Guid = GUID_NULLO
    Private SIDCoperturaSelezionatoIniziale_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' These flags are filled by LeggiAutorizzazioniFornitoreEContrattoTipoProblema350. The loaders
    ''' and checks test the third one: when True, the object's own default supplier, contract,
    ''' priority or coverage is accepted even if the problem-type function rejects it.
    ''' </summary>
    Private SwAutorizzazionePerUtilizzoSenzaFornitoreEContratto_internal As Boolean = False
    Private SwAutorizzazionePerUtilizzoConFornitoreEContratto_internal As Boolean = False
    Private SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal As Boolean = False
    ''' <summary>
    ''' The object type and SID come from the stored ticket in CaricaDatiChiamata. On the other load
    ''' paths they keep their defaults when passed to
    ''' LeggiValoriFornitoreEContrattoPredefinitiPerOggetto350.
    ''' </summary>
    Private TipoOggetto_internal As TipoOggettoChiamata
    ''' <summary>
    ''' Declared without an initialiser, this Guid starts as Guid.Empty, and TipoOggetto_internal
    ''' starts at its enum's zero value. Only CaricaDatiChiamata assigns either field. Both are read
    ''' only as arguments to LeggiValoriFornitoreEContrattoPredefinitiPerOggetto350, in
    ''' CaricaDatiChiamata and in ModificaTipoProblemaInChiamataCorrente.
    ''' </summary>
    Private SIDOggetto_internal As Guid
    ''' <summary>
    ''' These are the object's default SIDs. A row matching one of them counts as authorised
    ''' whenever SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal is True.
    ''' </summary>
    Private SIDFornitoreSupportoPredefinitoSuOggetto_internal As Guid
    ''' <summary>
    ''' These four start as Guid.Empty and are filled only through
    ''' LeggiValoriFornitoreEContrattoPredefinitiPerOggetto350, which this class calls from
    ''' CaricaDatiChiamata and ModificaTipoProblemaInChiamataCorrente. After CaricaDati or
    ''' CaricaDatiConTipoProblema on a fresh instance,
    ''' SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal is still False. The
    ''' default-match half of every authorisation test is then False, and only the SQL bit decides.
    ''' Example: a contract whose function result is 0 is hidden or marked even if it is the
    ''' object's usual contract.
    ''' </summary>
    Private SIDContrattoPredefinitoSuOggetto_internal As Guid
    Private SIDPrioritàPredefinitoSuOggetto_internal As Guid
    Private SIDCoperturaPredefinitoSuOggetto_internal As Guid
    ''' <summary>
    ''' Once this flag is True, no supplier or contract check shows a message or replaces an initial
    ''' SID. Priority and coverage checks also show no message, and they replace their SID only
    ''' while the flag is False. Nothing in this class clears it, so only the first mismatch on this
    ''' instance is reported and corrected.
    ''' </summary>
    Private SwStoppaMessaggiDiErroreSuccessivi_internal As Boolean = False

#End Region

#Region "Metodi Pubblici"

    ''' <summary>
    ''' This method stores settings and initial SIDs and empties the combos; no query runs until
    ''' Renderizza. The problem-type SIDs are not set here, so whatever the base already holds
    ''' decides the filtering.
    ''' </summary>
    Public Sub CaricaDati(ByVal TipoConfigurazioneControllo As TipoConfigurazioneControllo, _
                          ByVal SwMostraMessaggiErrore As Boolean, _
                          ByVal SwConsentiComboBoxVuoti As Boolean, _
                          ByVal NomeServer As String, _
                          ByVal NomeDatabase As String, _
                          ByVal ConnectionTimeOut As Short, _
                          ByVal SIDOrganizzazione As Guid, _
                          ByVal SIDFornitoreSupportoSelezionatoIniziale As Guid, _
                          ByVal SIDContrattoSelezionatoIniziale As Guid, _
                          ByVal SIDPrioritàSelezionatoIniziale As Guid, _
                          ByVal SIDCoperturaSelezionatoIniziale As Guid)

        InizializzaControllo(TipoConfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)
        ' While this flag is True, the Selezionato properties return the initial SIDs assigned
        ' below, even though the combos are empty.
        SwControlloMaiRenderizzato_inherited = True
        ' SIDOrganizzazione_inherited goes into the WHERE clause of every query this class builds
        ' and into each authorisation function call. It must therefore be set before Renderizza,
        ' before any check, and before CaricaDatiChiamata runs.
        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDFornitoreSupportoSelezionatoIniziale_internal = SIDFornitoreSupportoSelezionatoIniziale
        SIDContrattoSelezionatoIniziale_internal = SIDContrattoSelezionatoIniziale
        SIDPrioritàSelezionatoIniziale_internal = SIDPrioritàSelezionatoIniziale
        SIDCoperturaSelezionatoIniziale_internal = SIDCoperturaSelezionatoIniziale
        ' In every loader this flag decides what happens when items were listed but none has the
        ' requested SID: True leaves SelectedIndex at -1, and False selects index 0. Example:
        ' requested contract K is missing and two contracts are listed. With True the contract
        ' combo shows nothing, and Livello1 then clears priority and coverage. With False the
        ' first listed contract is selected, and its priorities and coverages load.
        SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti

        ' The combos are emptied under the loading flag, so SelectedIndexChanged does not mark the
        ' control modified.
        ResettaImageComboBox()

    End Sub

    ''' <summary>
    ''' This method is like CaricaDati, but the three problem types drive the SQL authorisation
    ''' functions, and unauthorised rows can be shown with a marker.
    ''' </summary>
    Public Sub CaricaDatiConTipoProblema(ByVal TipoconfigurazioneControllo As TipoConfigurazioneControllo, _
                                         ByVal SwMostraMessaggiErrore As Boolean, _
                                         ByVal SwMostraElementiNonAutorizzati As Boolean, _
                                         ByVal SwMostraSoloElementiNonAutorizzatiNecessari As Boolean, _
                                         ByVal SwConsentiComboBoxVuoti As Boolean, _
                                         ByVal NomeServer As String, _
                                         ByVal NomeDatabase As String, _
                                         ByVal ConnectionTimeOut As Short, _
                                         ByVal SIDOrganizzazione As Guid, _
                                         ByVal SIDTipoProblema1 As Guid, _
                                         ByVal SIDTipoProblema2 As Guid, _
                                         ByVal SIDTipoProblema3 As Guid, _
                                         ByVal SIDFornitoreSupportoSelezionatoIniziale As Guid, _
                                         ByVal SIDContrattoSelezionatoIniziale As Guid, _
                                         ByVal SIDPrioritàSelezionatoIniziale As Guid, _
                                         ByVal SIDCoperturaSelezionatoIniziale As Guid)

        InizializzaControllo(TipoconfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)
        SwControlloMaiRenderizzato_inherited = True
        SIDOrganizzazione_inherited = SIDOrganizzazione
        ' The three problem types are stored exactly as passed. This entry point reads no
        ' authorisation flags or object defaults. Those fields keep whatever an earlier
        ' CaricaDatiChiamata or ModificaTipoProblemaInChiamataCorrente on this instance left in
        ' them, or else their initial False and Guid.Empty.
        SIDTipoProblema1_inherited = SIDTipoProblema1
        SIDTipoProblema2_inherited = SIDTipoProblema2
        SIDTipoProblema3_inherited = SIDTipoProblema3
        SIDFornitoreSupportoSelezionatoIniziale_internal = SIDFornitoreSupportoSelezionatoIniziale
        SIDContrattoSelezionatoIniziale_internal = SIDContrattoSelezionatoIniziale
        SIDPrioritàSelezionatoIniziale_internal = SIDPrioritàSelezionatoIniziale
        SIDCoperturaSelezionatoIniziale_internal = SIDCoperturaSelezionatoIniziale
        ' With SwMostraElementiNonAutorizzati False, no loader adds an unauthorised row. The
        ' supplier, contract and priority loaders need it True in both ElseIf terms, and the
        ' coverage loader tests it alone. Example with it True and the second flag also True: a
        ' requested but unauthorised contract C is listed with the forbidden icon and the marker,
        ' and other unauthorised contracts are left out. At coverage level, every unauthorised row
        ' is still listed.
        SwMostraElementiNonAutorizzati_inherited = SwMostraElementiNonAutorizzati
        ' "Only the necessary unauthorised items" means something only when unauthorised items are
        ' shown at all. Forcing it to False keeps both ElseIf conditions in the loaders false when
        ' nothing unauthorised is to be shown.
        If SwMostraElementiNonAutorizzati_inherited Then
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = SwMostraSoloElementiNonAutorizzatiNecessari
        Else
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False
        End If
        SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti

        ' Any items left from an earlier load on this instance are dropped here. Nothing from a
        ' previous ticket or supplier stays on screen while the control waits for Renderizza to
        ' query the database.
        ResettaImageComboBox()

    End Sub

    ''' <summary>
    ''' This method loads the ticket identified by type, year and number. The stored ticket supplies
    ''' the problem types, the initial selections and the object whose defaults are honoured.
    ''' </summary>
    Public Sub CaricaDatiConChiamata(ByVal TipoconfigurazioneControllo As TipoConfigurazioneControllo, _
                                     ByVal SwMostraMessaggiErrore As Boolean, _
                                     ByVal SwMostraElementiNonAutorizzati As Boolean, _
                                     ByVal SwMostraSoloElementiNonAutorizzatiNecessari As Boolean, _
                                     ByVal SwConsentiComboBoxVuoti As Boolean, _
                                     ByVal NomeServer As String, _
                                     ByVal NomeDatabase As String, _
                                     ByVal ConnectionTimeOut As Short, _
                                     ByVal SIDOrganizzazione As Guid, _
                                     ByVal SIDTipoChiamata As Guid, _
                                     ByVal AnnoRiferimento As Short, _
                                     ByVal NumeroChiamata As Integer)

        ' Unlike the other two entry points, this one reads the database before Renderizza,
        ' through CaricaDatiChiamata further down. A connection or query failure there can show a
        ' message box during this call.
        InizializzaControllo(TipoconfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)
        SwControlloMaiRenderizzato_inherited = True
        SIDOrganizzazione_inherited = SIDOrganizzazione
        ' The call type goes into CaricaDatiChiamata's WHERE clause as a quoted SID. The year and
        ' the number go in through ToString() as unquoted numbers, next to the quoted organisation
        ' SID.
        SIDTipoChiamata_inherited = SIDTipoChiamata
        AnnoRiferimento_inherited = AnnoRiferimento
        NumeroChiamata_inherited = NumeroChiamata

        ' The ticket is read after organisation, call type, year and number are assigned, because
        ' its query filters on all four. It also fills the authorisation flags and object defaults
        ' before anything is rendered.
        CaricaDatiChiamata()

        ' The display flags are assigned after the ticket read. CaricaDatiChiamata does not read
        ' them, so they first take effect in the loaders during Renderizza.
        SwMostraElementiNonAutorizzati_inherited = SwMostraElementiNonAutorizzati
        If SwMostraElementiNonAutorizzati_inherited Then
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = SwMostraSoloElementiNonAutorizzatiNecessari
        Else
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False
        End If
        SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti

        ' After a successful ticket read, the ticket's four stored SIDs sit in the initial fields,
        ' and Renderizza will try to select them. A stored SID that the ticket's problem types
        ' reject, and that is not the object's default, is listed only when
        ' SwMostraElementiNonAutorizzati is True. Otherwise that level falls back to empty or to
        ' its first item, as SwConsentiComboBoxVuoti decides.
        ResettaImageComboBox()

    End Sub

    ''' <summary>
    ''' Call this after the ticket's problem type changes. Any stored selection the new type does
    ''' not allow is replaced by the first authorised one, and the combos are reset for the next
    ''' Renderizza.
    ''' </summary>
    Public Sub ModificaTipoProblemaInChiamataCorrente(ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid)

        ' Every query run after this point filters on these new problem types: the two
        ' ModuliComuni reads and the four checks. The Selezionato reads just below do not depend
        ' on them.
        SIDTipoProblema1_inherited = SIDTipoProblema1
        SIDTipoProblema2_inherited = SIDTipoProblema2
        SIDTipoProblema3_inherited = SIDTipoProblema3
        ' Clearing the stop flag lets this round report and correct one mismatch again. Suppose an
        ' earlier call on this instance had set the flag. Without this line, a new supplier or
        ' contract mismatch would return False with no message and would leave the stored SID as
        ' it is.
        SwStoppaMessaggiDiErroreSuccessivi_internal = False
        ' This sets the never-rendered flag again on purpose. While it is True, the four
        ' Selezionato properties return the stored initial SIDs rather than the combo contents, so
        ' the checks below compare those SIDs against the new problem type. When a check replaces
        ' an initial SID, the next check in the cascade sees the replacement.
        If Not SwControlloMaiRenderizzato_inherited Then
            ' This runs only for a control that was rendered, while the flag is still False. Each
            ' property therefore returns its combo's current selection, or GUID_NULLO for a combo
            ' with no selected item, and those values become the stored initial SIDs. Example: the
            ' operator picked supplier S and contract K. Both are copied here, and the checks
            ' below test S and K against the new problem types.
            SIDFornitoreSupportoSelezionatoIniziale_internal = SIDFornitoreSupportoSelezionato
            SIDContrattoSelezionatoIniziale_internal = SIDContrattoSelezionato
            SIDPrioritàSelezionatoIniziale_internal = SIDPrioritàSelezionato
            SIDCoperturaSelezionatoIniziale_internal = SIDCoperturaSelezionato
        End If
        ' From here until the next Renderizza, the four Selezionato properties return the initial
        ' fields. Callers reading them in between get the SIDs as the checks below leave them,
        ' whatever the combos display.
        SwControlloMaiRenderizzato_inherited = True

        ' The authorisations and the object defaults are read before any check. Every check and
        ' loader tests SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal together with
        ' the four predefined SIDs. Without these reads, the checks would run on values left over
        ' from the previous problem type.
        ModuliComuni_inherited.LeggiAutorizzazioniFornitoreEContrattoTipoProblema350(NomeServer_inherited, _
                                                                                     NomeDatabase_inherited, _
                                                                                     ConnectionTimeOut_inherited, _
                                                                                     SIDOrganizzazione_inherited, _
                                                                                     SIDTipoProblema1_inherited, _
                                                                                     SIDTipoProblema2_inherited, _
                                                                                     SIDTipoProblema3_inherited, _
                                                                                     SwAutorizzazionePerUtilizzoSenzaFornitoreEContratto_internal, _
                                                                                     SwAutorizzazionePerUtilizzoConFornitoreEContratto_internal, _
                                                                                     SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal)

        ' This read takes the object type and SID last stored by CaricaDatiChiamata. The problem
        ' types that just changed are not among its arguments. It re-reads the object defaults for
        ' the same object.
        ModuliComuni_inherited.LeggiValoriFornitoreEContrattoPredefinitiPerOggetto350(NomeServer_inherited, _
                                                                                      NomeDatabase_inherited, _
                                                                                      ConnectionTimeOut_inherited, _
                                                                                      SIDOrganizzazione_inherited, _
                                                                                      TipoOggetto_internal, _
                                                                                      SIDOggetto_internal, _
                                                                                      SIDFornitoreSupportoPredefinitoSuOggetto_internal, _
                                                                                      SIDContrattoPredefinitoSuOggetto_internal, _
                                                                                      SIDPrioritàPredefinitoSuOggetto_internal, _
                                                                                      SIDCoperturaPredefinitoSuOggetto_internal)

        ' The checks cascade from supplier to contract to priority and coverage. A lower level is
        ' checked here only when the level above kept its selection. When the supplier check
        ' fails, it runs the lower checks itself with messages off.
        If ControllaSIDFornitoreSupportoAutorizzatoPerNuovoTipoProblema(True) Then
            ' The contract check runs only after the supplier check passed.
            ' SIDFornitoreSupportoSelezionato is therefore the stored initial supplier, unchanged
            ' by this call, and the contracts tested are that supplier's.
            If ControllaSIDContrattoAutorizzatoPerNuovoTipoProblema(True) Then
                ' Or is used here, not OrElse, so both the priority check and the coverage check
                ' always run. Each one can show its own message and replace its own initial SID.
                ' With OrElse, a priority failure would skip the coverage check.
                If ControllaSIDPrioritàAutorizzatoPerNuovoTipoProblema(True) = False Or _
                   ControllaSIDCoperturaAutorizzatoPerNuovoTipoProblema(True) = False Then
                    ' The control is marked modified only when some stored selection was replaced.
                    ' The combos are then cleared, so the next Renderizza reloads every level from
                    ' the replaced initial SIDs.
                    SwControlloModificatoMaNonSalvato_inherited = True
                    ResettaImageComboBox()
                End If
            Else
                ' The contract check returned False. When it replaced the contract, it had already
                ' run the priority and coverage checks itself with messages off. Only the modified
                ' flag and the reset remain to be done here.
                SwControlloModificatoMaNonSalvato_inherited = True
                ResettaImageComboBox()
            End If
        Else
            ' This branch is reached when the supplier check returned False, including when no
            ' supplier is authorised at all. In that last case no initial SID was replaced, and
            ' the next Renderizza lets each loader fall back as its flags decide.
            SwControlloModificatoMaNonSalvato_inherited = True
            ResettaImageComboBox()
        End If

    End Sub

#End Region

#Region "EventiControlliDialogo"

    ''' <summary>
    ''' The tab order is rebuilt as 0 to 3 from top to bottom: supplier at y 0, contract at 32,
    ''' priority at 64 and coverage at 96. This replaces the 79 to 82 sequence from the designer,
    ''' where coverage came last.
    ''' </summary>
    Private Sub ControlloCondizionatoEreditatoSupportoEsterno350_Load(ByVal sender As System.Object, _
                                                                      ByVal e As System.EventArgs) Handles MyBase.Load

        Dim I As Integer = 0

        ' GlobalizzaControlli has an empty body in this class, so this call has no effect before
        ' the tab order is set.
        GlobalizzaControlli()

        I = 0
        ImageComboBoxFornitoriSupporto.TabIndex = I : I = I + 1
        ImageComboBoxContratti.TabIndex = I : I = I + 1
        ImageComboBoxTipiPriorità.TabIndex = I : I = I + 1
        ImageComboBoxTipiCopertura.TabIndex = I

    End Sub

    Private Sub ImageComboBoxFornitoriSupporto_Load(ByVal sender As System.Object, _
                                                    ByVal e As System.EventArgs) Handles ImageComboBoxFornitoriSupporto.Load

    End Sub

    ''' <summary>
    ''' Changing the supplier reloads contract, priority and coverage with GUID_NULLO as the
    ''' preferred SID. Each lower combo then falls back to empty or to its first item. The loading
    ''' flag keeps this handler from firing again for the SelectedIndex changes made during the
    ''' reload.
    ''' </summary>
    Private Sub ImageComboBoxFornitoriSupporto_SelectedIndexChanged(ByVal sender As System.Object, _
                                                                    ByVal e As System.EventArgs) Handles ImageComboBoxFornitoriSupporto.SelectedIndexChanged

        ' SwControlloInCaricamento_inherited is True throughout ResettaImageComboBox and every
        ' CaricaControlli_Livello method. Only index changes made outside them, such as by the
        ' operator, reach the body.
        If SwControlloInCaricamento_inherited = False Then
            SwControlloModificatoMaNonSalvato_inherited = True
            ' The supplier is read through the property. After Renderizza, the property returns
            ' the SID from the Tag of the newly selected item.
            CaricaControlli_Livello2(SIDFornitoreSupportoSelezionato, GUID_NULLO, GUID_NULLO, GUID_NULLO)
            ' The base event is raised after Livello2 has finished and released the loading flag.
            ' Listeners reading the Selezionato properties then already see the reloaded contract,
            ' priority and coverage.
            EseguiEventoClasseBaseValoriModificati()
        End If

    End Sub

    Private Sub ImageComboBoxContratti_Load(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles ImageComboBoxContratti.Load

    End Sub

    ''' <summary>
    ''' Changing the contract reloads only priority and coverage. The supplier stays as selected.
    ''' </summary>
    Private Sub ImageComboContratti_SelectedIndexChanged(ByVal sender As System.Object, _
                                                         ByVal e As System.EventArgs) Handles ImageComboBoxContratti.SelectedIndexChanged

        If SwControlloInCaricamento_inherited = False Then
            SwControlloModificatoMaNonSalvato_inherited = True
            ' With GUID_NULLO as the preferred priority and coverage, both combos after the reload
            ' either stay empty or select their first item, as SwConsentiComboBoxVuoti_inherited
            ' decides. The exception is a listed row whose SID is GUID_NULLO. The supplier combo
            ' is not touched, because Livello3 reloads only the two leaf combos.
            CaricaControlli_Livello3(SIDFornitoreSupportoSelezionato, SIDContrattoSelezionato, GUID_NULLO, GUID_NULLO)
            EseguiEventoClasseBaseValoriModificati()
        End If

    End Sub

    Private Sub ImageComboTipiPriorità_Load(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs) Handles ImageComboBoxTipiPriorità.Load

    End Sub

    ''' <summary>
    ''' Priority and coverage are leaf levels: a change only marks the control modified, refreshes
    ''' the enabled state and raises the base event.
    ''' </summary>
    Private Sub ImageComboTipiPriorità_SelectedIndexChanged(ByVal sender As System.Object, _
                                                            ByVal e As System.EventArgs) Handles ImageComboBoxTipiPriorità.SelectedIndexChanged

        ' Priority and coverage have no dependent levels. Unlike the supplier and contract
        ' handlers, no reload runs here, and the other three combos keep their items and
        ' selections.
        If SwControlloInCaricamento_inherited = False Then
            SwControlloModificatoMaNonSalvato_inherited = True
            ControllaValorizzazioneControllo()
            ControllaVisualizzazioneControllo()
            EseguiEventoClasseBaseValoriModificati()
        End If

    End Sub

    Private Sub ImageComboTipiCopertura_Load(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) Handles ImageComboBoxTipiCopertura.Load

    End Sub

    Private Sub ImageComboTipiCopertura_SelectedIndexChanged(ByVal sender As System.Object, _
                                                             ByVal e As System.EventArgs) Handles ImageComboBoxTipiCopertura.SelectedIndexChanged

        If SwControlloInCaricamento_inherited = False Then
            SwControlloModificatoMaNonSalvato_inherited = True
            ' The enabled state is refreshed even after a leaf change, because in the ENABLED
            ' configuration each combo's Enabled follows whether it currently has a selected item.
            ControllaValorizzazioneControllo()
            ControllaVisualizzazioneControllo()
            EseguiEventoClasseBaseValoriModificati()
        End If

    End Sub

#End Region

#Region "Funzioni Private"

    Private Sub GlobalizzaControlli()

    End Sub

    ''' <summary>
    ''' The loading flag is held while clearing, so the handlers ignore the index changes the clears
    ''' may raise.
    ''' </summary>
    Private Sub ResettaImageComboBox()

        SwControlloInCaricamento_inherited = True

        ImageComboBoxFornitoriSupporto.Items.Clear()
        ImageComboBoxContratti.Items.Clear()
        ImageComboBoxTipiPriorità.Items.Clear()
        ImageComboBoxTipiCopertura.Items.Clear()

        ' The flag is set to False rather than restored to its value on entry, so the handlers are
        ' always active when this method returns. Its callers here are the three CaricaDati
        ' methods and ModificaTipoProblemaInChiamataCorrente, and none of them runs inside a
        ' loader.
        SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' Each level is filled only when the level above ended with a selection; otherwise every level
    ''' below is emptied, so no items from a previous parent remain. The child loaders read the
    ''' parent SID through the Selezionato properties, so the parent must be loaded first and the
    ''' never-rendered flag must already be False.
    ''' </summary>
    Private Sub CaricaControlli_Livello1(ByVal SIDFornitoreIniziale As Guid, ByVal SIDContrattoIniziale As Guid, ByVal SIDPrioritàIniziale As Guid, ByVal SIDCoperturaIniziale As Guid)

        SwControlloInCaricamento_inherited = True

        ' The supplier loader selects the requested SID when it lists it, and otherwise leaves the
        ' combo empty or on index 0. SelectedItem is therefore Nothing when empty was chosen or
        ' nothing was listed, and then every lower level is cleared below.
        CaricaImageComboBoxFornitoriSupporto(SIDFornitoreIniziale)
        If ImageComboBoxFornitoriSupporto.SelectedItem IsNot Nothing Then
            ' The supplier is read back from the combo rather than taken from
            ' SIDFornitoreIniziale, because Renderizza has already cleared the never-rendered
            ' flag. Example: requested supplier S2 is unauthorised and hidden,
            ' SwConsentiComboBoxVuoti is False, and the system supplier is listed. Index 0 selects
            ' the system supplier, and the contracts loaded are the system supplier's, whatever
            ' supplier SIDContrattoIniziale belonged to.
            CaricaImageComboBoxContratti(SIDFornitoreSupportoSelezionato, SIDContrattoIniziale)
            If ImageComboBoxContratti.SelectedItem IsNot Nothing Then
                ' Priority and coverage depend only on supplier and contract, not on each other.
                ' Coverage is loaded even when no priority ended up selected.
                CaricaImageComboBoxTipiPriorità(SIDFornitoreSupportoSelezionato, SIDContrattoSelezionato, SIDPrioritàIniziale)
                CaricaImageComboBoxTipiCopertura(SIDFornitoreSupportoSelezionato, SIDContrattoSelezionato, SIDCoperturaIniziale)
            Else
                ImageComboBoxTipiPriorità.Items.Clear()
                ImageComboBoxTipiCopertura.Items.Clear()
            End If
        Else
            ImageComboBoxContratti.Items.Clear()
            ImageComboBoxTipiPriorità.Items.Clear()
            ImageComboBoxTipiCopertura.Items.Clear()
        End If

        ' The enabled state is refreshed after all levels are filled, so it reflects the final
        ' selections. ControllaValorizzazioneControllo has an empty body here.
        ControllaValorizzazioneControllo()
        ControllaVisualizzazioneControllo()

        ' The handlers act on user changes again only from this point on.
        SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' The reload starts at the contract level for the given supplier. Priority and coverage are
    ''' emptied when no contract ends up selected.
    ''' </summary>
    Private Sub CaricaControlli_Livello2(ByVal SIDFornitoreSupportoIniziale As Guid, ByVal SIDContrattoIniziale As Guid, ByVal SIDPrioritàIniziale As Guid, ByVal SIDCoperturaIniziale As Guid)

        ' Only the supplier handler calls this, after the operator has changed the supplier. The
        ' supplier combo and its items are therefore left as they are.
        SwControlloInCaricamento_inherited = True

        ' The contract loader gets the supplier from the parameter, while the priority and
        ' coverage calls below read it back from the supplier combo. When called from the handler,
        ' both are the same selected supplier.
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
    ''' Priority and coverage are loaded for the supplier and contract currently selected in the
    ''' combos, not for the first two parameters. There is no check for an empty contract here.
    ''' </summary>
    Private Sub CaricaControlli_Livello3(ByVal SIDFornitoreSupportoIniziale As Guid, ByVal SIDContrattoIniziale As Guid, ByVal SIDPrioritàIniziale As Guid, ByVal SIDCoperturaIniziale As Guid)

        ' When no contract is selected, SIDContrattoSelezionato falls back to GUID_NULLO. Both
        ' leaf loaders then query with GUID_NULLO as the contract, and also as the SID of the row
        ' they list first.
        SwControlloInCaricamento_inherited = True

        CaricaImageComboBoxTipiPriorità(SIDFornitoreSupportoSelezionato, SIDContrattoSelezionato, SIDPrioritàIniziale)
        CaricaImageComboBoxTipiCopertura(SIDFornitoreSupportoSelezionato, SIDContrattoSelezionato, SIDCoperturaIniziale)

        ControllaValorizzazioneControllo()
        ControllaVisualizzazioneControllo()

        SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' Refills the supplier combo over one connection: the system supplier first, from its own
    ''' query, then every other supplier of the organisation by description. A row is added as
    ''' authorised when its bit is 1, or when it is the object's default supplier and the object
    ''' flag is True. Otherwise it is added as unauthorised only if the display flags allow. A
    ''' failed query adds a tagless ACCESSO_NEGATO item. On success the requested supplier is
    ''' selected, or the combo falls back as SwConsentiComboBoxVuoti_inherited decides.
    ''' </summary>
    Private Sub CaricaImageComboBoxFornitoriSupporto(ByVal SIDFornitoreDaSelezionare As Guid)

        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Rd As SqlDataReader = Nothing
        Dim Condizione As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDFornitore As Guid
        Dim DescrizioneFornitore As String = ""
        Dim SwDisabled As Boolean = False
        Dim SwFornitoreAutorizzatoPerUtilizzoConTipoProblema As Boolean
        Dim NuovoImageControlItem As ImageControlItem
        ' IndexToSelect stays -1 unless an added row has the requested SID. A value of -1 at the
        ' end triggers the empty-or-first fallback. A row that matches the requested SID but is
        ' not added leaves it at -1 as well.
        Dim IndexToSelect As Integer = -1
        Dim Index As Integer = 0
        ' SwElementoDaVisualizzare turns True when either query adds at least one real row. The
        ' ACCESSO_NEGATO placeholder never sets it. If it is still False after a successful run,
        ' the no-usable-suppliers warning path is taken.
        Dim SwElementoDaVisualizzare As Boolean = False
        Dim I As Integer

        Cn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            ' A failed Open skips both queries and leaves SwErrore True for the final block. There
            ' the exception text is shown only when SwMostraMessaggiErrore_inherited is True, and
            ' no Cn.Close is attempted on that path.
            Cn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If SwErrore = False Then

            ' The list is cleared only after the connection opened. A failed Open leaves the
            ' previous items in place and only shows the error.
            ImageComboBoxFornitoriSupporto.Clear()
            ' Enabled is forced True after every successful Open. The Livello methods call
            ' ControllaVisualizzazioneControllo afterwards, and it can switch Enabled off again
            ' according to the configuration.
            ImageComboBoxFornitoriSupporto.Enabled = True

            ' bisogna assicurarsi di inserire in prima posizione il fornitore di sistema

            Condizione = "Select SIDFornitore, DescrizioneFornitore, SwDisabled, NoteFornitore,"
            ' Only SIDTipoProblema1 decides whether filtering applies. Problem types 2 and 3 are
            ' passed to the SQL function as they stand. Without a first problem type, the constant
            ' bit 1 makes every row authorised.
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                ' Guid.ToString() gives the hyphenated 36-character form, which SQL Server
                ' converts from the quoted literal to a uniqueidentifier. The organisation and the
                ' three problem types therefore become constants inside the query text.
                Condizione = Condizione & "   dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_inherited.ToString() & "',"
                Condizione = Condizione & "         '" & SIDTipoProblema1_inherited.ToString() & "',"
                Condizione = Condizione & "         '" & SIDTipoProblema2_inherited.ToString() & "',"
                Condizione = Condizione & "         '" & SIDTipoProblema3_inherited.ToString() & "',"
                ' SIDFornitore is left unquoted, so the function receives each row's own column
                ' value, and the authorisation bit can differ from supplier to supplier.
                Condizione = Condizione & "         SIDFornitore,"
                ' At supplier level the contract argument is GUID_NULLO, so the function judges
                ' the supplier alone.
                Condizione = Condizione & "         '" & GUID_NULLO.ToString() & "')"
            Else
                Condizione = Condizione & "   cast(1 as bit)"
            End If
            Condizione = Condizione & " from Fornitori"
            ' Every query in this class is restricted to the current organisation before any other
            ' condition.
            Condizione = Condizione & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString() & "'"
            ' The first query fetches only the system supplier, by GUID_SISTEMA. It is added
            ' before the alphabetical list that the second query returns, so it always sits at
            ' index 0 when shown.
            Condizione = Condizione & "   and SIDFornitore = '" & GUID_SISTEMA.ToString() & "'"

            SwErrore = False
            ' No CommandTimeout is set on the command, so the SqlCommand default of 30 seconds
            ' applies to each query.
            Cmd = New SqlCommand(Condizione, Cn)

            Try
                Rd = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If SwErrore = False Then

                With Rd
                    ' HasRows followed by a single Read means only the first row of this query is
                    ' used. That matches the equality filter on one SID.
                    If .HasRows Then
                        .Read()
                        I = 0
                        ' Columns are read by ordinal in SELECT order: 0 supplier SID, 1
                        ' description, 2 SwDisabled, 3 NoteFornitore, 4 authorisation bit. Adding
                        ' or reordering a column in the SELECT text shifts these ordinals. The
                        ' typed getters of SqlDataReader do no conversion, so the columns must be
                        ' uniqueidentifier, character, bit, character and bit.
                        SIDFornitore = .GetGuid(I) : I = I + 1
                        DescrizioneFornitore = .GetString(I).Trim : I = I + 1
                        SwDisabled = .GetBoolean(I) : I = I + 1
                        ' The notes column is read and trimmed only to advance I, and its value is
                        ' discarded. The read still expects a non-NULL value there.
                        .GetString(I).Trim() : I = I + 1
                        ' With no first problem type, ordinal 4 is the constant cast(1 as bit).
                        ' GetBoolean then returns True, and every supplier takes the authorised
                        ' branch.
                        SwFornitoreAutorizzatoPerUtilizzoConTipoProblema = .GetBoolean(I) : I = I + 1
                        ' Disabled suppliers are still listed, with the upper-case Disabilitato
                        ' text appended. The OggettoFornitore in the Tag receives the suffixed
                        ' description.
                        If SwDisabled Then DescrizioneFornitore = DescrizioneFornitore & " (" & My.Resources.Disabilitato.ToUpper() & ")"
                        ' A row counts as authorised when the SQL function returns 1. It also
                        ' counts when object defaults are allowed and this SID is the object's
                        ' default. Either way it gets the normal icon and an unmarked description.
                        If SwFornitoreAutorizzatoPerUtilizzoConTipoProblema Or _
                           (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And _
                            SIDFornitoreSupportoPredefinitoSuOggetto_internal = SIDFornitore) Then
                            SwElementoDaVisualizzare = True
                            ' The OggettoFornitore in the Tag is what
                            ' SIDFornitoreSupportoSelezionato reads back after rendering. The Tag
                            ' is the only place on the item where the SID is kept.
                            Dim FF As New OggettoFornitore(SIDFornitore, DescrizioneFornitore)
                            NuovoImageControlItem = New ImageControlItem
                            ' Authorised rows get the IMMAGINE_FORNITORE icon and the plain
                            ' description. The forbidden icon is used for unauthorised rows and
                            ' for the ACCESSO_NEGATO placeholder, so the icon alone tells the two
                            ' kinds apart in the list.
                            NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FORNITORE))
                            NuovoImageControlItem.Text = DescrizioneFornitore
                            NuovoImageControlItem.Tag = FF
                            ImageComboBoxFornitoriSupporto.AddItem(NuovoImageControlItem)
                            ' Index counts only rows actually added, so skipped rows take no slot.
                            ' For example, with A authorised, B hidden and C authorised and
                            ' requested, C lands at index 1.
                            If SIDFornitore = SIDFornitoreDaSelezionare Then
                                IndexToSelect = Index
                            End If
                            Index = Index + 1
                        ElseIf (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False) Or _
                            (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True And _
                             SIDFornitore = SIDFornitoreDaSelezionare) Then
                            ' An unauthorised row is shown when all unauthorised items are wanted.
                            ' It is also shown when only the necessary ones are wanted and this is
                            ' the row to select. It stays selectable but carries the forbidden
                            ' icon and the lower-case marker.
                            SwElementoDaVisualizzare = True
                            Dim FF As New OggettoFornitore(SIDFornitore, DescrizioneFornitore)
                            NuovoImageControlItem = New ImageControlItem
                            NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FORNITORE_VIETATO))
                            ' The lower-case marker is appended to the displayed text only. The
                            ' OggettoFornitore built above keeps the description with at most the
                            ' disabled suffix, so code reading the Tag sees no marker. Example: a
                            ' disabled, unauthorised supplier shows both suffixes, the upper-case
                            ' one first and then the lower-case one.
                            NuovoImageControlItem.Text = DescrizioneFornitore & " (" & My.Resources.NON_AUTORIZZATO.ToLower() & ")"
                            NuovoImageControlItem.Tag = FF
                            ImageComboBoxFornitoriSupporto.AddItem(NuovoImageControlItem)
                            If SIDFornitore = SIDFornitoreDaSelezionare Then
                                IndexToSelect = Index
                            End If
                            Index = Index + 1
                        End If
                    End If
                    ' The first reader must be closed before the second query runs. A
                    ' SqlConnection allows only one open reader at a time unless multiple active
                    ' result sets are enabled.
                    .Close()
                End With
                Rd = Nothing

                ' The second SELECT repeats the first column list and authorisation clause, so
                ' both readers share the same ordinals. It differs only in excluding the system
                ' supplier and sorting by description.
                Condizione = "Select SIDFornitore, DescrizioneFornitore, SwDisabled, NoteFornitore,"
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    Condizione = Condizione & "   dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_inherited.ToString() & "',"
                    Condizione = Condizione & "         '" & SIDTipoProblema1_inherited.ToString() & "',"
                    Condizione = Condizione & "         '" & SIDTipoProblema2_inherited.ToString() & "',"
                    Condizione = Condizione & "         '" & SIDTipoProblema3_inherited.ToString() & "',"
                    Condizione = Condizione & "         SIDFornitore,"
                    Condizione = Condizione & "         '" & GUID_NULLO.ToString() & "')"
                Else
                    Condizione = Condizione & "   cast(1 as bit)"
                End If
                Condizione = Condizione & " from Fornitori"
                Condizione = Condizione & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString() & "'"
                Condizione = Condizione & "   and SIDFornitore <> '" & GUID_SISTEMA.ToString() & "'"
                ' SQL Server sorts on the stored description. The disabled suffix is appended
                ' later in code, so a disabled supplier keeps its alphabetical place.
                Condizione = Condizione & " order by DescrizioneFornitore"

                SwErrore = False
                Cmd = New SqlCommand(Condizione, Cn)

                Try
                    Rd = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                If SwErrore = False Then

                    With Rd
                        If .HasRows Then
                            ' Index continues from the first query. Example: with the system
                            ' supplier added at index 0, the sorted rows start at 1. With it
                            ' absent or hidden, they start at 0.
                            Do While .Read()
                                I = 0
                                SIDFornitore = .GetGuid(I) : I = I + 1
                                DescrizioneFornitore = .GetString(I).Trim : I = I + 1
                                SwDisabled = .GetBoolean(I) : I = I + 1
                                .GetString(I).Trim() : I = I + 1
                                SwFornitoreAutorizzatoPerUtilizzoConTipoProblema = .GetBoolean(I) : I = I + 1
                                If SwDisabled Then DescrizioneFornitore = DescrizioneFornitore & " (" & My.Resources.Disabilitato.ToUpper() & ")"
                                If SwFornitoreAutorizzatoPerUtilizzoConTipoProblema Or _
                                   (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And _
                                    SIDFornitoreSupportoPredefinitoSuOggetto_internal = SIDFornitore) Then
                                    SwElementoDaVisualizzare = True
                                    Dim FF As New OggettoFornitore(SIDFornitore, DescrizioneFornitore)
                                    NuovoImageControlItem = New ImageControlItem
                                    NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FORNITORE))
                                    NuovoImageControlItem.Text = DescrizioneFornitore
                                    NuovoImageControlItem.Tag = FF
                                    ImageComboBoxFornitoriSupporto.AddItem(NuovoImageControlItem)
                                    If SIDFornitore = SIDFornitoreDaSelezionare Then
                                        IndexToSelect = Index
                                    End If
                                    Index = Index + 1
                                ElseIf (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False) Or _
                                       (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True And _
                                        SIDFornitore = SIDFornitoreDaSelezionare) Then
                                    SwElementoDaVisualizzare = True
                                    Dim FF As New OggettoFornitore(SIDFornitore, DescrizioneFornitore)
                                    NuovoImageControlItem = New ImageControlItem
                                    NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FORNITORE_VIETATO))
                                    NuovoImageControlItem.Text = DescrizioneFornitore & " (" & My.Resources.NON_AUTORIZZATO.ToLower() & ")"
                                    NuovoImageControlItem.Tag = FF
                                    ImageComboBoxFornitoriSupporto.AddItem(NuovoImageControlItem)
                                    If SIDFornitore = SIDFornitoreDaSelezionare Then
                                        IndexToSelect = Index
                                    End If
                                    Index = Index + 1
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                    Rd = Nothing
                Else
                    ' If the sorted query fails, the ACCESSO_NEGATO placeholder is added after any
                    ' system-supplier row already present. SelectedIndex 0 then selects that
                    ' system row when it exists, not the placeholder.
                    NuovoImageControlItem = New ImageControlItem
                    NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FORNITORE_VIETATO))
                    NuovoImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboBoxFornitoriSupporto.AddItem(NuovoImageControlItem)
                    ImageComboBoxFornitoriSupporto.SelectedIndex = 0
                End If
            Else
                ' When the system-supplier query fails, the combo holds only the placeholder,
                ' which carries no Tag.
                NuovoImageControlItem = New ImageControlItem
                NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FORNITORE_VIETATO))
                NuovoImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxFornitoriSupporto.AddItem(NuovoImageControlItem)
                ImageComboBoxFornitoriSupporto.SelectedIndex = 0
            End If

            ' The connection is closed only on the path where Open succeeded. After an Open
            ' failure there is no open connection to close.
            Cn.Close()

        End If

        ' On error, the selection set in the failure branch stays as it is and only the message is
        ' shown. On success, the requested SID wins. Otherwise the combo stays empty or falls back
        ' to the first item, according to SwConsentiComboBoxVuoti_inherited.
        If SwErrore Then
            If SwMostraMessaggiErrore_inherited Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            If SwElementoDaVisualizzare Then
                If IndexToSelect > -1 Then
                    ' SelectedIndex is set while the calling Livello method still holds the
                    ' loading flag. If the combo raises SelectedIndexChanged here, the handler
                    ' ignores it, and no reload cascades from this assignment.
                    ImageComboBoxFornitoriSupporto.SelectedIndex = IndexToSelect
                Else
                    If SwConsentiComboBoxVuoti_inherited Then
                        ImageComboBoxFornitoriSupporto.SelectedIndex = -1
                    Else
                        ' Index 0 is the system supplier whenever it was listed, because its query
                        ' ran first.
                        ImageComboBoxFornitoriSupporto.SelectedIndex = 0
                    End If
                End If
            Else
                ' The "no usable items" warning appears only when filtering by problem type. The
                ' flag it sets is shared by all four loaders, so at most one of the four warnings
                ' is shown while it stays True. Nothing in this class clears it.
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    If SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = False Then
                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                        If SwMostraMessaggiErrore_inherited Then
                            MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_fornitori_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' This works like the supplier loader: one query for the contract whose SID equals the
    ''' supplier's SID, listed first, then the rest by description. Authorisation is judged per
    ''' supplier and contract pair.
    ''' </summary>
    Private Sub CaricaImageComboBoxContratti(ByVal SIDFornitoreDaSelezionare As Guid, ByVal SIDContrattoDaSelezionare As Guid)

        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Rd As SqlDataReader = Nothing
        Dim Condizione As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDContratto As Guid
        Dim NomeContratto As String = ""
        Dim SwDisabled As Boolean = False
        Dim TipoContratto As TipoContrattoAssistenza = TipoContrattoAssistenza.SENZA_SCADENZA
        ' These initial values never reach a Tag. Every added row overwrites type, expiry and both
        ' ticket counts before its OggettoContratto350 is built.
        Dim DataScadenzaContratto As Date = DATA_DUMMY
        Dim NumeroTicketMax As Integer = 0
        Dim NumeroTicketUsati As Integer = 0
        Dim SwContrattoAutorizzatoPerUtilizzoConTipoProblema As Boolean = False
        Dim NuovoImageControlItem As ImageControlItem
        Dim IndexToSelect As Integer = -1
        Dim Index As Integer = 0
        Dim SwElementoDaVisualizzare As Boolean = False
        Dim I As Integer

        Cn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            Cn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If SwErrore = False Then

            ImageComboBoxContratti.Clear()
            ' After a failed Open this combo is not cleared. It keeps the contracts of whatever
            ' supplier was loaded before, even though the supplier combo may already show another
            ' supplier.
            ImageComboBoxContratti.Enabled = True

            ' This SELECT has eight columns: 0 contract SID, 1 description, 2 SwDisabled, 3 type,
            ' 4 expiry, 5 maximum tickets, 6 used tickets, and 7 the authorisation bit.
            Condizione = "Select SIDContratto, DescrizioneContratto, SwDisabled, TipoContratto, DataScadenzaContratto, NumeroTicketMax, NumeroTicketUsati,"
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                Condizione = Condizione & "   dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_inherited.ToString() & "',"
                Condizione = Condizione & "         '" & SIDTipoProblema1_inherited.ToString() & "',"
                Condizione = Condizione & "         '" & SIDTipoProblema2_inherited.ToString() & "',"
                Condizione = Condizione & "         '" & SIDTipoProblema3_inherited.ToString() & "',"
                Condizione = Condizione & "         SIDFornitore,"
                Condizione = Condizione & "         SIDContratto)"
            Else
                Condizione = Condizione & "   cast(1 as bit)"
            End If
            Condizione = Condizione & " from Contratti"
            Condizione = Condizione & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString() & "'"
            ' Rows are limited to the given supplier. A requested contract that belongs to another
            ' supplier is never listed, and IndexToSelect stays -1.
            Condizione = Condizione & "   and SIDFornitore = '" & SIDFornitoreDaSelezionare.ToString() & "'"
            ' The first contract query picks the contract whose SIDContratto equals the supplier's
            ' SID. That row is listed ahead of the contracts sorted by description below.
            Condizione = Condizione & "   and SIDContratto = '" & SIDFornitoreDaSelezionare.ToString() & "'"

            SwErrore = False
            Cmd = New SqlCommand(Condizione, Cn)

            Try
                Rd = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If SwErrore = False Then

                With Rd
                    If .HasRows Then
                        .Read()
                        I = 0
                        SIDContratto = .GetGuid(I) : I = I + 1
                        NomeContratto = .GetString(I).Trim : I = I + 1
                        SwDisabled = .GetBoolean(I) : I = I + 1
                        ' TipoContratto is read as a byte column and stored in the
                        ' TipoContrattoAssistenza enum.
                        TipoContratto = .GetByte(I) : I = I + 1
                        ' GetDateTime and GetInt32 do no conversion and do not accept NULL. The
                        ' expiry must be a date-time column, and both ticket counts must be
                        ' non-NULL int columns.
                        DataScadenzaContratto = .GetDateTime(I) : I = I + 1
                        NumeroTicketMax = .GetInt32(I) : I = I + 1
                        NumeroTicketUsati = .GetInt32(I) : I = I + 1
                        ' Ordinal 7 holds the function result, or the constant 1 when there is no
                        ' first problem type.
                        SwContrattoAutorizzatoPerUtilizzoConTipoProblema = .GetBoolean(I) : I = I + 1
                        ' Only contracts from the first query can get the disabled suffix, because
                        ' only that query selects SwDisabled.
                        If SwDisabled Then NomeContratto = NomeContratto & " (" & My.Resources.Disabilitato.ToUpper() & ")"
                        If SwContrattoAutorizzatoPerUtilizzoConTipoProblema Or _
                           (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And _
                            SIDContrattoPredefinitoSuOggetto_internal = SIDContratto) Then
                            SwElementoDaVisualizzare = True
                            ' The Tag carries contract type, expiry and ticket counts, so code
                            ' holding the selected item can read them without another query.
                            Dim OggSup350 As New OggettoContratto350(SIDFornitoreDaSelezionare, _
                                                                     SIDContratto, _
                                                                     NomeContratto, _
                                                                     TipoContratto, _
                                                                     DataScadenzaContratto, _
                                                                     NumeroTicketMax, _
                                                                     NumeroTicketUsati)
                            NuovoImageControlItem = New ImageControlItem
                            NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_CONTRATTO)
                            NuovoImageControlItem.Text = NomeContratto
                            ' The Tag records SIDFornitoreDaSelezionare, the supplier this load
                            ' ran for, together with the row's contract data.
                            ' SIDContrattoSelezionato later reads only its SIDContratto.
                            NuovoImageControlItem.Tag = OggSup350
                            ImageComboBoxContratti.AddItem(NuovoImageControlItem)
                            ' Matching uses the contract SID alone, since the query has already
                            ' fixed the supplier.
                            If SIDContratto = SIDContrattoDaSelezionare Then
                                IndexToSelect = Index
                            End If
                            Index = Index + 1
                        ElseIf (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False) Or _
                               (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True And _
                                SIDContratto = SIDContrattoDaSelezionare) Then
                            SwElementoDaVisualizzare = True
                            Dim OggSup350 As New OggettoContratto350(SIDFornitoreDaSelezionare, _
                                                                     SIDContratto, _
                                                                     NomeContratto, _
                                                                     TipoContratto, _
                                                                     DataScadenzaContratto, _
                                                                     NumeroTicketMax, _
                                                                     NumeroTicketUsati)
                            NuovoImageControlItem = New ImageControlItem
                            NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_CONTRATTO_VIETATO)
                            ' Unauthorised contracts follow the same rule as suppliers. All are
                            ' shown when SwMostraSoloElementiNonAutorizzatiNecessari_inherited is
                            ' False, only the requested one when it is True, and none when
                            ' SwMostraElementiNonAutorizzati_inherited is False.
                            NuovoImageControlItem.Text = NomeContratto & " (" & My.Resources.NON_AUTORIZZATO.ToLower() & ")"
                            NuovoImageControlItem.Tag = OggSup350
                            ImageComboBoxContratti.AddItem(NuovoImageControlItem)
                            If SIDContratto = SIDContrattoDaSelezionare Then
                                IndexToSelect = Index
                            End If
                            Index = Index + 1
                        End If
                    End If
                    .Close()
                End With
                Rd = Nothing

                Condizione = "Select SIDContratto, DescrizioneContratto, TipoContratto, DataScadenzaContratto, NumeroTicketMax, NumeroTicketUsati,"
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    Condizione = Condizione & "   dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_inherited.ToString() & "',"
                    Condizione = Condizione & "         '" & SIDTipoProblema1_inherited.ToString() & "',"
                    Condizione = Condizione & "         '" & SIDTipoProblema2_inherited.ToString() & "',"
                    Condizione = Condizione & "         '" & SIDTipoProblema3_inherited.ToString() & "',"
                    Condizione = Condizione & "         SIDFornitore,"
                    Condizione = Condizione & "         SIDContratto)"
                Else
                    Condizione = Condizione & "   cast(1 as bit)"
                End If
                Condizione = Condizione & " from Contratti"
                Condizione = Condizione & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString() & "'"
                Condizione = Condizione & "   and SIDFornitore = '" & SIDFornitoreDaSelezionare.ToString() & "'"
                ' This query takes every other contract of the supplier in description order. It
                ' selects no SwDisabled column, so the reads below skip one ordinal, and these
                ' rows never get the disabled suffix.
                Condizione = Condizione & "   and SIDContratto <> '" & SIDFornitoreDaSelezionare.ToString() & "'"
                Condizione = Condizione & "  order by DescrizioneContratto"

                SwErrore = False
                Cmd = New SqlCommand(Condizione, Cn)

                Try
                    Rd = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                If SwErrore = False Then

                    With Rd
                        If .HasRows Then
                            ' Index continues after the first query. A contract whose SID equals
                            ' the supplier's SID therefore stays at index 0, and the sorted
                            ' contracts follow it.
                            Do While .Read()
                                I = 0
                                SIDContratto = .GetGuid(I) : I = I + 1
                                NomeContratto = .GetString(I).Trim : I = I + 1
                                TipoContratto = .GetByte(I) : I = I + 1
                                DataScadenzaContratto = .GetDateTime(I) : I = I + 1
                                NumeroTicketMax = .GetInt32(I) : I = I + 1
                                NumeroTicketUsati = .GetInt32(I) : I = I + 1
                                ' In this seven-column query the bit sits at ordinal 6, not at 7
                                ' as in the first contract query.
                                SwContrattoAutorizzatoPerUtilizzoConTipoProblema = .GetBoolean(I) : I = I + 1
                                If SwContrattoAutorizzatoPerUtilizzoConTipoProblema Or _
                                   (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And _
                                    SIDContrattoPredefinitoSuOggetto_internal = SIDContratto) Then
                                    SwElementoDaVisualizzare = True
                                    Dim OggSup350 As New OggettoContratto350(SIDFornitoreDaSelezionare, _
                                                                             SIDContratto, _
                                                                             NomeContratto, _
                                                                             TipoContratto, _
                                                                             DataScadenzaContratto, _
                                                                             NumeroTicketMax, _
                                                                             NumeroTicketUsati)
                                    NuovoImageControlItem = New ImageControlItem
                                    NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_CONTRATTO)
                                    NuovoImageControlItem.Text = NomeContratto
                                    NuovoImageControlItem.Tag = OggSup350
                                    ImageComboBoxContratti.AddItem(NuovoImageControlItem)
                                    If SIDContratto = SIDContrattoDaSelezionare Then
                                        IndexToSelect = Index
                                    End If
                                    Index = Index + 1
                                ElseIf (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False) Or _
                                       (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True And _
                                        SIDContratto = SIDContrattoDaSelezionare) Then
                                    SwElementoDaVisualizzare = True
                                    Dim OggSup350 As New OggettoContratto350(SIDFornitoreDaSelezionare, _
                                                                             SIDContratto, _
                                                                             NomeContratto, _
                                                                             TipoContratto, _
                                                                             DataScadenzaContratto, _
                                                                             NumeroTicketMax, _
                                                                             NumeroTicketUsati)
                                    NuovoImageControlItem = New ImageControlItem
                                    NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_CONTRATTO_VIETATO)
                                    NuovoImageControlItem.Text = NomeContratto & " (" & My.Resources.NON_AUTORIZZATO.ToLower() & ")"
                                    NuovoImageControlItem.Tag = OggSup350
                                    ImageComboBoxContratti.AddItem(NuovoImageControlItem)
                                    If SIDContratto = SIDContrattoDaSelezionare Then
                                        IndexToSelect = Index
                                    End If
                                    Index = Index + 1
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                    Rd = Nothing
                Else
                    NuovoImageControlItem = New ImageControlItem
                    NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_CONTRATTO_VIETATO))
                    NuovoImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboBoxContratti.AddItem(NuovoImageControlItem)
                    ' Index 0 selects the row from the first contract query when one was added.
                    ' Otherwise it selects the ACCESSO_NEGATO placeholder itself, which carries no
                    ' Tag.
                    ImageComboBoxContratti.SelectedIndex = 0
                End If
            Else
                NuovoImageControlItem = New ImageControlItem
                NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_CONTRATTO_VIETATO))
                NuovoImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxContratti.AddItem(NuovoImageControlItem)
                ImageComboBoxContratti.SelectedIndex = 0
            End If

            Cn.Close()

        End If

        If SwErrore Then
            If SwMostraMessaggiErrore_inherited Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            If SwElementoDaVisualizzare Then
                If IndexToSelect > -1 Then
                    ' SelectedIndex is set while the loading flag is held, so the contract handler
                    ' does not reload priority and coverage here. The Livello method loads them
                    ' itself right after this loader returns.
                    ImageComboBoxContratti.SelectedIndex = IndexToSelect
                Else
                    If SwConsentiComboBoxVuoti_inherited Then
                        ImageComboBoxContratti.SelectedIndex = -1
                    Else
                        ImageComboBoxContratti.SelectedIndex = 0
                    End If
                End If
            Else
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    If SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = False Then
                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                        If SwMostraMessaggiErrore_inherited Then
                            MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_contratti_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' This works like the contract loader at priority level, and the authorisation function here
    ''' also takes the priority SID.
    ''' </summary>
    Private Sub CaricaImageComboBoxTipiPriorità(ByVal SIDFornitoreDaSelezionare As Guid, ByVal SIDContrattoDaSelezionare As Guid, ByVal SIDPrioritàDaSelezionare As Guid)

        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Rd As SqlDataReader = Nothing
        Dim Condizione As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDPriorità As Guid
        Dim DescrizioneTipoPriorità As String = ""
        Dim MinutiResponse As Short = 0
        ' MinutiStartProcessing starts at -1, unlike the other two counts. Every added row
        ' overwrites all three before its Tag is built, so the -1 never reaches a Tag.
        Dim MinutiStartProcessing As Short = -1
        Dim MinutiFix As Short = 0
        Dim SwTipoPrioritàAutorizzatoPerUtilizzoConTipoProblema As Boolean = False
        Dim NuovoImageControlItem As ImageControlItem
        Dim IndexToSelect As Integer = -1
        Dim Index As Integer = 0
        Dim SwElementoDaVisualizzare As Boolean = False
        Dim I As Integer

        Cn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            Cn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If SwErrore = False Then

            ImageComboBoxTipiPriorità.Clear()
            ImageComboBoxTipiPriorità.Enabled = True

            ' This SELECT has six columns: 0 priority SID, 1 description, 2 to 4 the response,
            ' start-processing and fix minutes, and 5 the authorisation bit. Both priority queries
            ' share this layout.
            Condizione = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiStartProcessing, MinutiFix,"
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                Condizione = Condizione & "   dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato('" & SIDOrganizzazione_inherited.ToString() & "',"
                Condizione = Condizione & "         '" & SIDTipoProblema1_inherited.ToString() & "',"
                Condizione = Condizione & "         '" & SIDTipoProblema2_inherited.ToString() & "',"
                Condizione = Condizione & "         '" & SIDTipoProblema3_inherited.ToString() & "',"
                Condizione = Condizione & "         SIDFornitore,"
                Condizione = Condizione & "         SIDContratto,"
                Condizione = Condizione & "         SIDPriorità)"
            Else
                Condizione = Condizione & "   cast(1 as bit)"
            End If
            Condizione = Condizione & " from ContrattiTipiPriorità"
            Condizione = Condizione & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString() & "'"
            Condizione = Condizione & "   and SIDFornitore = '" & SIDFornitoreDaSelezionare.ToString() & "'"
            ' Supplier and contract both come from the parameters. The Livello methods pass the
            ' SIDs read from the combos, so the priorities follow the currently selected contract.
            Condizione = Condizione & "   and SIDContratto = '" & SIDContrattoDaSelezionare.ToString() & "'"
            ' The first priority query picks the row whose SIDPriorità equals the contract's SID.
            ' That row is listed ahead of the other priorities sorted by description.
            Condizione = Condizione & "   and SIDPriorità = '" & SIDContrattoDaSelezionare.ToString() & "'"

            SwErrore = False
            Cmd = New SqlCommand(Condizione, Cn)

            Try
                Rd = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If SwErrore = False Then

                With Rd
                    If .HasRows Then
                        .Read()
                        I = 0
                        SIDPriorità = .GetGuid(I) : I = I + 1
                        ' Both branches read the same description, so the row is handled alike
                        ' whether or not its SID equals the contract's.
                        If SIDPriorità = SIDContrattoDaSelezionare Then
                            DescrizioneTipoPriorità = .GetString(I).Trim
                        Else
                            DescrizioneTipoPriorità = .GetString(I).Trim
                        End If
                        I = I + 1
                        ' GetInt16 matches the Short locals and does no conversion. The three
                        ' minute columns must therefore be non-NULL smallint columns.
                        MinutiResponse = .GetInt16(I) : I = I + 1
                        MinutiStartProcessing = .GetInt16(I) : I = I + 1
                        MinutiFix = .GetInt16(I) : I = I + 1
                        SwTipoPrioritàAutorizzatoPerUtilizzoConTipoProblema = .GetBoolean(I) : I = I + 1
                        If SwTipoPrioritàAutorizzatoPerUtilizzoConTipoProblema Or _
                           (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And _
                            SIDPrioritàPredefinitoSuOggetto_internal = SIDPriorità) Then
                            SwElementoDaVisualizzare = True
                            ' The response, start-processing and fix minutes travel in the Tag
                            ' with the supplier, contract and priority SIDs.
                            Dim OggSup350 As New OggettoContrattoTipoPriorità350(SIDFornitoreDaSelezionare, SIDContrattoDaSelezionare, SIDPriorità, MinutiResponse, MinutiStartProcessing, MinutiFix)
                            NuovoImageControlItem = New ImageControlItem
                            NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_PRIORITA)
                            NuovoImageControlItem.Text = DescrizioneTipoPriorità
                            NuovoImageControlItem.Tag = OggSup350
                            ImageComboBoxTipiPriorità.AddItem(NuovoImageControlItem)
                            If SIDPriorità = SIDPrioritàDaSelezionare Then
                                IndexToSelect = Index
                            End If
                            Index = Index + 1
                        ElseIf (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False) Or _
                            (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True And _
                             SIDPriorità = SIDPrioritàDaSelezionare) Then
                            SwElementoDaVisualizzare = True
                            Dim OggSup350 As New OggettoContrattoTipoPriorità350(SIDFornitoreDaSelezionare, SIDContrattoDaSelezionare, SIDPriorità, MinutiResponse, MinutiStartProcessing, MinutiFix)
                            NuovoImageControlItem = New ImageControlItem
                            NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_PRIORITA_VIETATA)
                            NuovoImageControlItem.Text = DescrizioneTipoPriorità & " (" & My.Resources.NON_AUTORIZZATO.ToLower() & ")"
                            NuovoImageControlItem.Tag = OggSup350
                            ImageComboBoxTipiPriorità.AddItem(NuovoImageControlItem)
                            If SIDPriorità = SIDPrioritàDaSelezionare Then
                                IndexToSelect = Index
                            End If
                            Index = Index + 1
                        End If
                    End If
                    .Close()
                End With
                Rd = Nothing

                Condizione = "Select SIDPriorità, DescrizionePriorità, MinutiResponse, MinutiStartProcessing, MinutiFix,"
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    Condizione = Condizione & "   dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato('" & SIDOrganizzazione_inherited.ToString() & "',"
                    Condizione = Condizione & "         '" & SIDTipoProblema1_inherited.ToString() & "',"
                    Condizione = Condizione & "         '" & SIDTipoProblema2_inherited.ToString() & "',"
                    Condizione = Condizione & "         '" & SIDTipoProblema3_inherited.ToString() & "',"
                    Condizione = Condizione & "         SIDFornitore,"
                    Condizione = Condizione & "         SIDContratto,"
                    Condizione = Condizione & "         SIDPriorità)"
                Else
                    Condizione = Condizione & "   cast(1 as bit)"
                End If
                Condizione = Condizione & " from ContrattiTipiPriorità"
                Condizione = Condizione & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString() & "'"
                Condizione = Condizione & "   and SIDFornitore = '" & SIDFornitoreDaSelezionare.ToString() & "'"
                Condizione = Condizione & "   and SIDContratto = '" & SIDContrattoDaSelezionare.ToString() & "'"
                ' The = test in the first query and this <> test on the same contract SID split
                ' the contract's priorities between the two queries. Each row with a non-NULL
                ' SIDPriorità is returned by exactly one of them.
                Condizione = Condizione & "   and SIDPriorità <> '" & SIDContrattoDaSelezionare.ToString() & "'"
                Condizione = Condizione & "  order by DescrizionePriorità"

                SwErrore = False
                Cmd = New SqlCommand(Condizione, Cn)

                Try
                    Rd = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                If SwErrore = False Then

                    With Rd
                        If .HasRows Then
                            Do While .Read()
                                I = 0
                                SIDPriorità = .GetGuid(I) : I = I + 1
                                DescrizioneTipoPriorità = .GetString(I).Trim : I = I + 1
                                MinutiResponse = .GetInt16(I) : I = I + 1
                                MinutiStartProcessing = .GetInt16(I) : I = I + 1
                                MinutiFix = .GetInt16(I) : I = I + 1
                                SwTipoPrioritàAutorizzatoPerUtilizzoConTipoProblema = .GetBoolean(I) : I = I + 1
                                If SwTipoPrioritàAutorizzatoPerUtilizzoConTipoProblema Or _
                                   (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And _
                                    SIDPrioritàPredefinitoSuOggetto_internal = SIDPriorità) Then
                                    SwElementoDaVisualizzare = True
                                    Dim OggSup350 As New OggettoContrattoTipoPriorità350(SIDFornitoreDaSelezionare, SIDContrattoDaSelezionare, SIDPriorità, MinutiResponse, MinutiStartProcessing, MinutiFix)
                                    NuovoImageControlItem = New ImageControlItem
                                    NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_PRIORITA)
                                    NuovoImageControlItem.Text = DescrizioneTipoPriorità
                                    NuovoImageControlItem.Tag = OggSup350
                                    ImageComboBoxTipiPriorità.AddItem(NuovoImageControlItem)
                                    If SIDPriorità = SIDPrioritàDaSelezionare Then
                                        IndexToSelect = Index
                                    End If
                                    Index = Index + 1
                                ElseIf (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False) Or _
                                       (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True And _
                                        SIDPriorità = SIDPrioritàDaSelezionare) Then
                                    SwElementoDaVisualizzare = True
                                    Dim OggSup350 As New OggettoContrattoTipoPriorità350(SIDFornitoreDaSelezionare, SIDContrattoDaSelezionare, SIDPriorità, MinutiResponse, MinutiStartProcessing, MinutiFix)
                                    NuovoImageControlItem = New ImageControlItem
                                    NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_PRIORITA_VIETATA)
                                    NuovoImageControlItem.Text = DescrizioneTipoPriorità & " (" & My.Resources.NON_AUTORIZZATO.ToLower() & ")"
                                    NuovoImageControlItem.Tag = OggSup350
                                    ImageComboBoxTipiPriorità.AddItem(NuovoImageControlItem)
                                    If SIDPriorità = SIDPrioritàDaSelezionare Then
                                        IndexToSelect = Index
                                    End If
                                    Index = Index + 1
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                    Rd = Nothing
                Else
                    NuovoImageControlItem = New ImageControlItem
                    NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_PRIORITA_VIETATA))
                    NuovoImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboBoxTipiPriorità.AddItem(NuovoImageControlItem)
                    ImageComboBoxTipiPriorità.SelectedIndex = 0
                End If
            Else
                NuovoImageControlItem = New ImageControlItem
                NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_PRIORITA_VIETATA))
                NuovoImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiPriorità.AddItem(NuovoImageControlItem)
                ImageComboBoxTipiPriorità.SelectedIndex = 0
            End If

            Cn.Close()

        End If

        If SwErrore Then
            If SwMostraMessaggiErrore_inherited Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            If SwElementoDaVisualizzare Then
                ' Example: the requested priority P is unauthorised and hidden, and two authorised
                ' priorities are listed. IndexToSelect stays -1. With
                ' SwConsentiComboBoxVuoti_inherited False, index 0 is selected, which is the row
                ' listed first. With it True, the combo is left empty.
                If IndexToSelect > -1 Then
                    ImageComboBoxTipiPriorità.SelectedIndex = IndexToSelect
                Else
                    If SwConsentiComboBoxVuoti_inherited Then
                        ImageComboBoxTipiPriorità.SelectedIndex = -1
                    Else
                        ImageComboBoxTipiPriorità.SelectedIndex = 0
                    End If
                End If
            Else
                ' The warning is skipped when there is no first problem type. In that case every
                ' row is authorised, so an empty result only means the contract has no priority
                ' rows.
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    If SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = False Then
                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                        If SwMostraMessaggiErrore_inherited Then
                            MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_priorità_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' At coverage level, an unauthorised row is shown whenever
    ''' SwMostraElementiNonAutorizzati_inherited is True.
    ''' SwMostraSoloElementiNonAutorizzatiNecessari_inherited is not consulted, unlike at the other
    ''' three levels.
    ''' </summary>
    Private Sub CaricaImageComboBoxTipiCopertura(ByVal SIDFornitoreDaSelezionare As Guid, ByVal SIDContrattoDaSelezionare As Guid, ByVal SIDCoperturaDaSelezionare As Guid)

        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Rd As SqlDataReader = Nothing
        Dim Condizione As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDCopertura As Guid
        Dim DescrizioneTipoCopertura As String = ""
        Dim SwTipoCoperturaAutorizzatoPerUtilizzoConTipoProblema As Boolean = False
        Dim SwElementoDaVisualizzare As Boolean = False
        Dim NuovoImageControlItem As ImageControlItem
        Dim IndexToSelect As Integer = -1
        Dim Index As Integer = 0
        Dim I As Integer

        Cn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            Cn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If SwErrore = False Then

            ImageComboBoxTipiCopertura.Clear()
            ImageComboBoxTipiCopertura.Enabled = True

            ' This SELECT has only three columns: 0 coverage SID, 1 description, and 2 the
            ' authorisation bit.
            Condizione = "Select SIDCopertura, DescrizioneCopertura,"
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                Condizione = Condizione & "   dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato('" & SIDOrganizzazione_inherited.ToString() & "',"
                Condizione = Condizione & "         '" & SIDTipoProblema1_inherited.ToString() & "',"
                Condizione = Condizione & "         '" & SIDTipoProblema2_inherited.ToString() & "',"
                Condizione = Condizione & "         '" & SIDTipoProblema3_inherited.ToString() & "',"
                Condizione = Condizione & "         SIDFornitore,"
                Condizione = Condizione & "         SIDContratto,"
                Condizione = Condizione & "         SIDCopertura)"
            Else
                Condizione = Condizione & "   cast(1 as bit)"
            End If
            Condizione = Condizione & " from ContrattiTipiCopertura"
            Condizione = Condizione & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString() & "'"
            Condizione = Condizione & "   and SIDFornitore = '" & SIDFornitoreDaSelezionare.ToString() & "'"
            Condizione = Condizione & "   and SIDContratto = '" & SIDContrattoDaSelezionare.ToString() & "'"
            ' The first coverage query picks the row whose SIDCopertura equals the contract's SID.
            ' That row is listed ahead of the other coverages sorted by description.
            Condizione = Condizione & "   and SIDCopertura = '" & SIDContrattoDaSelezionare.ToString() & "'"

            SwErrore = False
            Cmd = New SqlCommand(Condizione, Cn)

            Try
                Rd = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If SwErrore = False Then

                With Rd
                    If .HasRows Then
                        .Read()
                        I = 0
                        SIDCopertura = .GetGuid(I) : I = I + 1
                        DescrizioneTipoCopertura = .GetString(I).Trim : I = I + 1
                        SwTipoCoperturaAutorizzatoPerUtilizzoConTipoProblema = .GetBoolean(I) : I = I + 1
                        If SwTipoCoperturaAutorizzatoPerUtilizzoConTipoProblema Or _
                           (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And _
                            SIDCoperturaPredefinitoSuOggetto_internal = SIDCopertura) Then
                            SwElementoDaVisualizzare = True
                            ' The coverage Tag carries only the supplier, contract and coverage
                            ' SIDs. The description is kept in the item's text alone.
                            Dim OggSup350 As New OggettoContrattoTipoCopertura350(SIDFornitoreDaSelezionare, SIDContrattoDaSelezionare, SIDCopertura)
                            NuovoImageControlItem = New ImageControlItem
                            NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_COPERTURA)
                            NuovoImageControlItem.Text = DescrizioneTipoCopertura
                            NuovoImageControlItem.Tag = OggSup350
                            ImageComboBoxTipiCopertura.AddItem(NuovoImageControlItem)
                            If SIDCopertura = SIDCoperturaDaSelezionare Then
                                IndexToSelect = Index
                            End If
                            Index = Index + 1
                        ElseIf SwMostraElementiNonAutorizzati_inherited Then
                            SwElementoDaVisualizzare = True
                            Dim OggSup350 As New OggettoContrattoTipoCopertura350(SIDFornitoreDaSelezionare, SIDContrattoDaSelezionare, SIDCopertura)
                            NuovoImageControlItem = New ImageControlItem
                            NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_COPERTURA_VIETATA)
                            NuovoImageControlItem.Text = DescrizioneTipoCopertura & " (" & My.Resources.NON_AUTORIZZATO.ToLower() & ")"
                            NuovoImageControlItem.Tag = OggSup350
                            ImageComboBoxTipiCopertura.AddItem(NuovoImageControlItem)
                            If SIDCopertura = SIDCoperturaDaSelezionare Then
                                IndexToSelect = Index
                            End If
                            Index = Index + 1
                        End If
                    End If
                    .Close()
                End With
                Rd = Nothing

                Condizione = "Select SIDCopertura, DescrizioneCopertura,"
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    Condizione = Condizione & "   dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato('" & SIDOrganizzazione_inherited.ToString() & "',"
                    Condizione = Condizione & "         '" & SIDTipoProblema1_inherited.ToString() & "',"
                    Condizione = Condizione & "         '" & SIDTipoProblema2_inherited.ToString() & "',"
                    Condizione = Condizione & "         '" & SIDTipoProblema3_inherited.ToString() & "',"
                    Condizione = Condizione & "         SIDFornitore,"
                    Condizione = Condizione & "         SIDContratto,"
                    Condizione = Condizione & "         SIDCopertura)"
                Else
                    Condizione = Condizione & "   cast(1 as bit)"
                End If
                Condizione = Condizione & " from ContrattiTipiCopertura"
                Condizione = Condizione & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString() & "'"
                Condizione = Condizione & "   and SIDFornitore = '" & SIDFornitoreDaSelezionare.ToString() & "'"
                Condizione = Condizione & "   and SIDContratto = '" & SIDContrattoDaSelezionare.ToString() & "'"
                ' As with priorities, the = and <> tests on the contract SID split the rows
                ' between the two queries, so no coverage with a non-NULL SID is listed twice.
                Condizione = Condizione & "   and SIDCopertura <> '" & SIDContrattoDaSelezionare.ToString() & "'"
                Condizione = Condizione & "  order by DescrizioneCopertura"

                SwErrore = False
                Cmd = New SqlCommand(Condizione, Cn)

                Try
                    Rd = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                If SwErrore = False Then

                    With Rd
                        If .HasRows Then
                            Do While .Read()
                                I = 0
                                SIDCopertura = .GetGuid(I) : I = I + 1
                                DescrizioneTipoCopertura = .GetString(I).Trim : I = I + 1
                                ' The authorisation bit is read inline at ordinal 2 instead of
                                ' being kept in
                                ' SwTipoCoperturaAutorizzatoPerUtilizzoConTipoProblema.
                                If .GetBoolean(I) Or _
                                   (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And _
                                    SIDCoperturaPredefinitoSuOggetto_internal = SIDCopertura) Then
                                    SwElementoDaVisualizzare = True
                                    Dim OggSup350 As New OggettoContrattoTipoCopertura350(SIDFornitoreDaSelezionare, SIDContrattoDaSelezionare, SIDCopertura)
                                    NuovoImageControlItem = New ImageControlItem
                                    NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_COPERTURA)
                                    NuovoImageControlItem.Text = DescrizioneTipoCopertura
                                    NuovoImageControlItem.Tag = OggSup350
                                    ImageComboBoxTipiCopertura.AddItem(NuovoImageControlItem)
                                    If SIDCopertura = SIDCoperturaDaSelezionare Then
                                        IndexToSelect = Index
                                    End If
                                    Index = Index + 1
                                ElseIf SwMostraElementiNonAutorizzati_inherited Then
                                    SwElementoDaVisualizzare = True
                                    Dim OggSup350 As New OggettoContrattoTipoCopertura350(SIDFornitoreDaSelezionare, SIDContrattoDaSelezionare, SIDCopertura)
                                    NuovoImageControlItem = New ImageControlItem
                                    NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_COPERTURA_VIETATA)
                                    NuovoImageControlItem.Text = DescrizioneTipoCopertura & " (" & My.Resources.NON_AUTORIZZATO.ToLower() & ")"
                                    NuovoImageControlItem.Tag = OggSup350
                                    ImageComboBoxTipiCopertura.AddItem(NuovoImageControlItem)
                                    If SIDCopertura = SIDCoperturaDaSelezionare Then
                                        IndexToSelect = Index
                                    End If
                                    Index = Index + 1
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                    Rd = Nothing
                Else
                    NuovoImageControlItem = New ImageControlItem
                    NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_COPERTURA_VIETATA))
                    NuovoImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboBoxTipiCopertura.AddItem(NuovoImageControlItem)
                    ImageComboBoxTipiCopertura.SelectedIndex = 0
                End If
            Else
                NuovoImageControlItem = New ImageControlItem
                NuovoImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_COPERTURA_VIETATA))
                NuovoImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiCopertura.AddItem(NuovoImageControlItem)
                ImageComboBoxTipiCopertura.SelectedIndex = 0
            End If

            Cn.Close()

        End If

        If SwErrore Then
            If SwMostraMessaggiErrore_inherited Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            If SwElementoDaVisualizzare Then
                If IndexToSelect > -1 Then
                    ImageComboBoxTipiCopertura.SelectedIndex = IndexToSelect
                Else
                    If SwConsentiComboBoxVuoti_inherited Then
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
                            MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_copertura_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' This reads the stored ticket's problem types, selections and object, then the authorisations
    ''' and object defaults that follow from them. When no row matches, the earlier values stay, but
    ''' both follow-up reads still run with them.
    ''' </summary>
    Private Sub CaricaDatiChiamata()

        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Rd As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim I As Integer
        Dim CondizioneSQL As String = ""

        Cn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            Cn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If SwErrore = False Then

            CondizioneSQL = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            CondizioneSQL = CondizioneSQL & "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
            CondizioneSQL = CondizioneSQL & "   TipoOggetto, SIDOggetto"
            CondizioneSQL = CondizioneSQL & " from StoricoChiamate"
            CondizioneSQL = CondizioneSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString() & "'"
            CondizioneSQL = CondizioneSQL & "   and SIDTipoChiamata = '" & SIDTipoChiamata_inherited.ToString() & "'"
            CondizioneSQL = CondizioneSQL & "   and AnnoRiferimento = " & AnnoRiferimento_inherited.ToString()
            CondizioneSQL = CondizioneSQL & "   and NumeroChiamata = " & NumeroChiamata_inherited.ToString()

            CondizioneSQL = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            CondizioneSQL = CondizioneSQL & "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
            CondizioneSQL = CondizioneSQL & "   TipoOggetto, SIDOggetto"
            CondizioneSQL = CondizioneSQL & " from StoricoChiamate"
            CondizioneSQL = CondizioneSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString() & "'"
            CondizioneSQL = CondizioneSQL & "   and SIDTipoChiamata = '" & SIDTipoChiamata_inherited.ToString() & "'"
            CondizioneSQL = CondizioneSQL & "   and AnnoRiferimento = " & AnnoRiferimento_inherited.ToString()
            CondizioneSQL = CondizioneSQL & "   and NumeroChiamata = " & NumeroChiamata_inherited.ToString()

            CondizioneSQL = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            CondizioneSQL = CondizioneSQL & "   SIDFornitoreSupporto, SIDContratto, SIDPriorità, SIDCopertura,"
            CondizioneSQL = CondizioneSQL & "   TipoOggetto, SIDOggetto"
            CondizioneSQL = CondizioneSQL & " from StoricoChiamate"
            CondizioneSQL = CondizioneSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString() & "'"
            CondizioneSQL = CondizioneSQL & "   and SIDTipoChiamata = '" & SIDTipoChiamata_inherited.ToString() & "'"
            CondizioneSQL = CondizioneSQL & "   and AnnoRiferimento = " & AnnoRiferimento_inherited.ToString()
            CondizioneSQL = CondizioneSQL & "   and NumeroChiamata = " & NumeroChiamata_inherited.ToString()

            SwErrore = False
            Cmd = New SqlCommand(CondizioneSQL, Cn)

            Try
                Rd = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            ' A failed ExecuteReader is retried with the same text on the same open connection, up
            ' to three attempts in all. SwErrore and MessaggioErrore reflect only the last
            ' attempt.
            If SwErrore Then
                SwErrore = False
                Cmd = New SqlCommand(CondizioneSQL, Cn)

                Try
                    Rd = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try
                If SwErrore Then
                    SwErrore = False
                    Cmd = New SqlCommand(CondizioneSQL, Cn)

                    Try
                        Rd = Cmd.ExecuteReader()
                    Catch ex As Exception
                        SwErrore = True
                        MessaggioErrore = ex.Message
                    End Try
                End If
            End If

            If SwErrore = False Then

                With Rd
                    If .HasRows Then
                        ' Only the first row is read. The organisation, call type, year and number
                        ' are taken to identify a single ticket.
                        .Read()
                        I = 0
                        ' Ordinals follow the SELECT: 0 to 2 the problem types, 3 to 6 supplier,
                        ' contract, priority and coverage, 7 the object type, and 8 the object
                        ' SID. The first eight reads have no guard of their own, so those columns
                        ' must hold non-NULL values of the types read.
                        SIDTipoProblema1_inherited = .GetGuid(I) : I = I + 1
                        SIDTipoProblema2_inherited = .GetGuid(I) : I = I + 1
                        SIDTipoProblema3_inherited = .GetGuid(I) : I = I + 1
                        ' The stored selections become the initial SIDs. Renderizza passes them to
                        ' the loaders, and the checks compare them if
                        ' ModificaTipoProblemaInChiamataCorrente runs before any rendering.
                        SIDFornitoreSupportoSelezionatoIniziale_internal = .GetGuid(I) : I = I + 1
                        SIDContrattoSelezionatoIniziale_internal = .GetGuid(I) : I = I + 1
                        SIDPrioritàSelezionatoIniziale_internal = .GetGuid(I) : I = I + 1
                        SIDCoperturaSelezionatoIniziale_internal = .GetGuid(I) : I = I + 1
                        ' TipoOggetto is read as a byte column and converted to
                        ' TipoOggettoChiamata.
                        TipoOggetto_internal = .GetByte(I) : I = I + 1
                        ' SIDOggetto can be NULL. GetGuid throws on a NULL column, and the catch
                        ' maps that case to GUID_NULLO.
                        Try
                            SIDOggetto_internal = .GetGuid(I)
                        Catch ex As Exception
                            SIDOggetto_internal = GUID_NULLO
                        End Try
                    End If
                    .Close()
                End With
                Rd = Nothing

                ' The follow-up reads happen only when the ticket query succeeded, and after the
                ' reader has been closed.
                ModuliComuni_inherited.LeggiAutorizzazioniFornitoreEContrattoTipoProblema350(NomeServer_inherited, _
                                                                                             NomeDatabase_inherited, _
                                                                                             ConnectionTimeOut_inherited, _
                                                                                             SIDOrganizzazione_inherited, _
                                                                                             SIDTipoProblema1_inherited, _
                                                                                             SIDTipoProblema2_inherited, _
                                                                                             SIDTipoProblema3_inherited, _
                                                                                             SwAutorizzazionePerUtilizzoSenzaFornitoreEContratto_internal, _
                                                                                             SwAutorizzazionePerUtilizzoConFornitoreEContratto_internal, _
                                                                                             SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal)

                ' This read receives only the connection settings, the organisation, and the
                ' object type and SID, not the problem types. It fills the four
                ' PredefinitoSuOggetto SIDs that the loaders and checks compare with each row.
                ModuliComuni_inherited.LeggiValoriFornitoreEContrattoPredefinitiPerOggetto350(NomeServer_inherited, _
                                                                                              NomeDatabase_inherited, _
                                                                                              ConnectionTimeOut_inherited, _
                                                                                              SIDOrganizzazione_inherited, _
                                                                                              TipoOggetto_internal, _
                                                                                              SIDOggetto_internal, _
                                                                                              SIDFornitoreSupportoPredefinitoSuOggetto_internal, _
                                                                                              SIDContrattoPredefinitoSuOggetto_internal, _
                                                                                              SIDPrioritàPredefinitoSuOggetto_internal, _
                                                                                              SIDCoperturaPredefinitoSuOggetto_internal)

            End If

            Cn.Close()

        End If

        ' An Open failure, or a query that failed on all three attempts, is reported here. On
        ' those paths the authorisation flags and object defaults are not refreshed.
        If SwErrore Then
            If SwMostraMessaggiErrore_inherited Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

    End Sub

    Friend Overrides Sub ControllaValorizzazioneControllo()

    End Sub

    ''' <summary>
    ''' In the document-folder configuration, each combo is enabled only while it has a selection,
    ''' so empty levels cannot be opened. In the dialog and discussion-history configurations all
    ''' four combos are read-only. Any other configuration leaves Enabled as the loaders set it,
    ''' which is True.
    ''' </summary>
    Friend Overrides Sub ControllaVisualizzazioneControllo()

        Select Case TipoConfigurazioneControlloCorrente_inherited
            Case TipoConfigurazioneControllo.ENABLED
                ' Example: the contract combo has items but no selection, because
                ' SwConsentiComboBoxVuoti_inherited is True and the requested contract was
                ' missing. It ends up disabled here. A combo holding the selected ACCESSO_NEGATO
                ' placeholder counts as having a selection and stays enabled.
                If ImageComboBoxFornitoriSupporto.SelectedItem IsNot Nothing Then
                    ImageComboBoxFornitoriSupporto.Enabled = True
                Else
                    ImageComboBoxFornitoriSupporto.Enabled = False
                End If
                If ImageComboBoxContratti.SelectedItem IsNot Nothing Then
                    ImageComboBoxContratti.Enabled = True
                Else
                    ImageComboBoxContratti.Enabled = False
                End If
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
            Case TipoConfigurazioneControllo.READ_ONLY, _
                 TipoConfigurazioneControllo.DISABLED
                ' With READ_ONLY or DISABLED, the loaders still fill the combos and select items,
                ' and only Enabled is turned off afterwards. The Selezionato properties keep
                ' reporting the loaded choices.
                ImageComboBoxFornitoriSupporto.Enabled = False
                ImageComboBoxContratti.Enabled = False
                ImageComboBoxTipiPriorità.Enabled = False
                ImageComboBoxTipiCopertura.Enabled = False
        End Select

    End Sub

    ''' <summary>
    ''' This returns True when the supplier reported by SIDFornitoreSupportoSelezionato is
    ''' authorised for the current problem types. Unauthorised suppliers never count here, whatever
    ''' the display flags say. The system supplier is read first, so it becomes the first authorised
    ''' supplier whenever it qualifies.
    ''' </summary>
    Private Function ControllaSIDFornitoreSupportoAutorizzatoPerNuovoTipoProblema(ByVal SwMostraMessaggi As Boolean) As Boolean

        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Rd As SqlDataReader = Nothing
        Dim Condizione As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDFornitore As Guid
        Dim DescrizioneFornitore As String
        Dim SwFornitoreAutorizzatoPerUtilizzoConTipoProblema As Boolean = False
        Dim SwElementoDaVisualizzare As Boolean = False
        Dim SwFornitoreSelezionatoPresente As Boolean = False
        ' SIDPrimoFornitoreAutorizzato keeps GUID_NULLO unless an authorised row is found, and it
        ' is used only in the branch where one was found.
        Dim SIDPrimoFornitoreAutorizzato As Guid = GUID_NULLO
        Dim PrimoDescrizioneFornitoreAutorizzato As String = ""
        Dim I As Integer

        ' The result starts as True and is cleared only by the branches below. When the connection
        ' cannot be opened, the function returns True without any message, so the caller keeps the
        ' current choice.
        ControllaSIDFornitoreSupportoAutorizzatoPerNuovoTipoProblema = True

        Cn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            Cn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If SwErrore = False Then

            ' Only three columns are read: SID, description and the authorisation bit. The
            ' disabled flag plays no part in the check, so a disabled supplier is judged like any
            ' other.
            Condizione = "Select SIDFornitore, DescrizioneFornitore,"
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                Condizione = Condizione & " dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_inherited.ToString() & "',"
                Condizione = Condizione & "      '" & SIDTipoProblema1_inherited.ToString() & "',"
                Condizione = Condizione & "      '" & SIDTipoProblema2_inherited.ToString() & "',"
                Condizione = Condizione & "      '" & SIDTipoProblema3_inherited.ToString() & "',"
                Condizione = Condizione & "      SIDFornitore,"
                Condizione = Condizione & "      '" & GUID_NULLO.ToString() & "')"
            Else
                Condizione = Condizione & " cast(1 as bit)"
            End If
            Condizione = Condizione & " from Fornitori"
            Condizione = Condizione & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString() & "'"
            ' The system supplier is queried first, as in the supplier loader. The first
            ' authorised row found here is therefore the first authorised row that loader would
            ' add.
            Condizione = Condizione & "   and SIDFornitore = '" & GUID_SISTEMA.ToString() & "'"

            SwErrore = False
            Cmd = New SqlCommand(Condizione, Cn)

            Try
                Rd = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If SwErrore = False Then

                With Rd
                    If .HasRows Then
                        .Read()
                        I = 0
                        SIDFornitore = .GetGuid(I) : I = I + 1
                        DescrizioneFornitore = .GetString(I).Trim : I = I + 1
                        SwFornitoreAutorizzatoPerUtilizzoConTipoProblema = .GetBoolean(I) : I = I + 1
                        If SwFornitoreAutorizzatoPerUtilizzoConTipoProblema Or _
                           (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And SIDFornitore = SIDFornitoreSupportoPredefinitoSuOggetto_internal) Then
                            If SIDFornitore = SIDFornitoreSupportoSelezionato Then
                                ' Presence counts only for an authorised row. A stored supplier
                                ' that exists but is unauthorised leaves this flag False, even
                                ' when the loader would list it with the marker.
                                SwFornitoreSelezionatoPresente = True
                            End If
                            ' Only the first authorised row is remembered. It becomes the
                            ' replacement and is named in the message.
                            If SwElementoDaVisualizzare = False Then
                                SwElementoDaVisualizzare = True
                                SIDPrimoFornitoreAutorizzato = SIDFornitore
                                PrimoDescrizioneFornitoreAutorizzato = DescrizioneFornitore
                            End If
                        End If
                    End If
                    .Close()
                End With
                Rd = Nothing

                Condizione = "Select SIDFornitore, DescrizioneFornitore,"
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    Condizione = Condizione & " dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_inherited.ToString() & "',"
                    Condizione = Condizione & "      '" & SIDTipoProblema1_inherited.ToString() & "',"
                    Condizione = Condizione & "      '" & SIDTipoProblema2_inherited.ToString() & "',"
                    Condizione = Condizione & "      '" & SIDTipoProblema3_inherited.ToString() & "',"
                    Condizione = Condizione & "      SIDFornitore,"
                    Condizione = Condizione & "      '" & GUID_NULLO.ToString() & "')"
                Else
                    Condizione = Condizione & " cast(1 as bit)"
                End If
                Condizione = Condizione & " from Fornitori"
                Condizione = Condizione & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString() & "'"
                Condizione = Condizione & "   and SIDFornitore <> '" & GUID_SISTEMA.ToString() & "'"
                Condizione = Condizione & " order by DescrizioneFornitore"

                SwErrore = False
                Cmd = New SqlCommand(Condizione, Cn)

                Try
                    Rd = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                If SwErrore = False Then

                    With Rd
                        If .HasRows Then
                            Do While .Read()
                                I = 0
                                SIDFornitore = .GetGuid(I) : I = I + 1
                                DescrizioneFornitore = .GetString(I).Trim : I = I + 1
                                SwFornitoreAutorizzatoPerUtilizzoConTipoProblema = .GetBoolean(I) : I = I + 1
                                If SwFornitoreAutorizzatoPerUtilizzoConTipoProblema Or _
                                   (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And SIDFornitore = SIDFornitoreSupportoPredefinitoSuOggetto_internal) Then
                                    If SIDFornitore = SIDFornitoreSupportoSelezionato Then
                                        SwFornitoreSelezionatoPresente = True
                                    End If
                                    If SwElementoDaVisualizzare = False Then
                                        SwElementoDaVisualizzare = True
                                        SIDPrimoFornitoreAutorizzato = SIDFornitore
                                        PrimoDescrizioneFornitoreAutorizzato = DescrizioneFornitore
                                    End If
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                    Rd = Nothing
                Else
                    ' Query errors in the check functions always show a box, whatever
                    ' SwMostraMessaggi says. Their SwErrore then skips the decision block, leaving
                    ' the result True.
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            Cn.Close()

        End If

        If SwErrore = False Then
            If SwElementoDaVisualizzare Then
                ' Example: stored supplier S1 is unauthorised, the system supplier is unauthorised
                ' too, and the sorted list has A, authorised, before B. A is remembered as the
                ' first authorised supplier, and S1 is never found present. The result is False,
                ' and A replaces S1.
                If SwFornitoreSelezionatoPresente = False Then
                    ' The result is False even when the stop flag then blocks the message and the
                    ' replacement. ModificaTipoProblemaInChiamataCorrente still marks the control
                    ' modified and resets the combos.
                    ControllaSIDFornitoreSupportoAutorizzatoPerNuovoTipoProblema = False
                    ' The message and the replacement of the initial SIDs happen together, and
                    ' only while the stop flag is clear. When the flag is already set, the
                    ' function still returns False but leaves the stored SIDs as they are.
                    If SwStoppaMessaggiDiErroreSuccessivi_internal = False Then
                        SwStoppaMessaggiDiErroreSuccessivi_internal = True
                        ' SwMostraMessaggi only controls the box. The stop flag is set, the SIDs
                        ' are replaced and the follow-up checks run whether or not the message is
                        ' shown.
                        If SwMostraMessaggi Then
                            MsgBox(My.Resources.Il_fornitore_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema & ". " & _
                                   My.Resources.Il_nuovo_fornitore_selezionato_è & " " & PrimoDescrizioneFornitoreAutorizzato, _
                                   MsgBoxStyle.Exclamation, _
                                   My.Resources.Attenzione)
                        End If
                        ' On a supplier mismatch, all four initial SIDs are seeded with the first
                        ' authorised supplier's SID. The first query of each lower loader and
                        ' check selects the child row whose SID equals its parent's SID. The
                        ' reload therefore starts from the row listed first at each level.
                        SIDFornitoreSupportoSelezionatoIniziale_internal = SIDPrimoFornitoreAutorizzato
                        SIDContrattoSelezionatoIniziale_internal = SIDPrimoFornitoreAutorizzato
                        SIDPrioritàSelezionatoIniziale_internal = SIDPrimoFornitoreAutorizzato
                        SIDCoperturaSelezionatoIniziale_internal = SIDPrimoFornitoreAutorizzato
                        ' These follow-up checks run after
                        ' SwStoppaMessaggiDiErroreSuccessivi_internal was set above. They show no
                        ' message, and their return values are ignored.
                        ControllaSIDContrattoAutorizzatoPerNuovoTipoProblema(False)
                        ControllaSIDPrioritàAutorizzatoPerNuovoTipoProblema(False)
                        ControllaSIDCoperturaAutorizzatoPerNuovoTipoProblema(False)
                    End If
                End If
            Else
                ' With no authorised supplier at all, the result is False, and the warning appears
                ' only if no earlier check set the stop flag.
                ControllaSIDFornitoreSupportoAutorizzatoPerNuovoTipoProblema = False
                If SwStoppaMessaggiDiErroreSuccessivi_internal = False Then
                    SwStoppaMessaggiDiErroreSuccessivi_internal = True
                    If SwMostraMessaggi Then
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_fornitori_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' The contracts checked are those of SIDFornitoreSupportoSelezionato. While the never-rendered
    ''' flag is True, that is the stored initial supplier, possibly just replaced by the supplier
    ''' check.
    ''' </summary>
    Private Function ControllaSIDContrattoAutorizzatoPerNuovoTipoProblema(ByVal SwMostraMessaggi As Boolean) As Boolean

        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Rd As SqlDataReader = Nothing
        Dim Condizione As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDContratto As Guid
        Dim DescrizioneContratto As String
        Dim SwContrattoAutorizzatoPerUtilizzoConTipoProblema As Boolean = False
        Dim SwElementoDaVisualizzare As Boolean = False
        Dim SwContrattoSelezionatoPresente As Boolean = False
        Dim SIDPrimoContrattoAutorizzato As Guid = GUID_NULLO
        Dim PrimoDescrizioneContrattoAutorizzato As String = ""
        Dim I As Integer

        ControllaSIDContrattoAutorizzatoPerNuovoTipoProblema = True

        Cn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            Cn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If SwErrore = False Then

            Condizione = "Select SIDContratto, DescrizioneContratto,"
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                Condizione = Condizione & " dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_inherited.ToString() & "',"
                Condizione = Condizione & "      '" & SIDTipoProblema1_inherited.ToString() & "',"
                Condizione = Condizione & "      '" & SIDTipoProblema2_inherited.ToString() & "',"
                Condizione = Condizione & "      '" & SIDTipoProblema3_inherited.ToString() & "',"
                Condizione = Condizione & "      SIDFornitore,"
                Condizione = Condizione & "      SIDContratto)"
            Else
                Condizione = Condizione & " cast(1 as bit)"
            End If
            Condizione = Condizione & " from Contratti"
            Condizione = Condizione & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString() & "'"
            Condizione = Condizione & "   and SIDFornitore = '" & SIDFornitoreSupportoSelezionato.ToString() & "'"
            ' The first query looks for the contract whose SID equals the supplier SID, the row
            ' the contract loader lists first. After the supplier check has seeded the contract
            ' SID with the supplier's SID, this same row is the one tested for presence.
            Condizione = Condizione & "   and SIDContratto = '" & SIDFornitoreSupportoSelezionato.ToString() & "'"

            SwErrore = False
            Cmd = New SqlCommand(Condizione, Cn)

            Try
                Rd = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If SwErrore = False Then

                With Rd
                    If .HasRows Then
                        .Read()
                        I = 0
                        SIDContratto = .GetGuid(I) : I = I + 1
                        DescrizioneContratto = .GetString(I).Trim : I = I + 1
                        SwContrattoAutorizzatoPerUtilizzoConTipoProblema = .GetBoolean(I) : I = I + 1
                        If SwContrattoAutorizzatoPerUtilizzoConTipoProblema Or _
                           (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And SIDContratto = SIDContrattoPredefinitoSuOggetto_internal) Then
                            ' While the never-rendered flag is True, SIDContrattoSelezionato is
                            ' the stored initial contract. After a supplier replacement it
                            ' therefore equals the new supplier's SID.
                            If SIDContratto = SIDContrattoSelezionato Then
                                SwContrattoSelezionatoPresente = True
                            End If
                            If SwElementoDaVisualizzare = False Then
                                SwElementoDaVisualizzare = True
                                SIDPrimoContrattoAutorizzato = SIDContratto
                                PrimoDescrizioneContrattoAutorizzato = DescrizioneContratto
                            End If
                        End If
                    End If
                    .Close()
                End With
                Rd = Nothing

                Condizione = "Select SIDContratto, DescrizioneContratto,"
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    Condizione = Condizione & " dbo.FNTipoProblemaFornitoreContrattoAutorizzato('" & SIDOrganizzazione_inherited.ToString() & "',"
                    Condizione = Condizione & "      '" & SIDTipoProblema1_inherited.ToString() & "',"
                    Condizione = Condizione & "      '" & SIDTipoProblema2_inherited.ToString() & "',"
                    Condizione = Condizione & "      '" & SIDTipoProblema3_inherited.ToString() & "',"
                    Condizione = Condizione & "      SIDFornitore,"
                    Condizione = Condizione & "      SIDContratto)"
                Else
                    Condizione = Condizione & " cast(1 as bit)"
                End If
                Condizione = Condizione & " from Contratti"
                Condizione = Condizione & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString() & "'"
                Condizione = Condizione & "   and SIDFornitore = '" & SIDFornitoreSupportoSelezionato.ToString() & "'"
                ' The <> test on the supplier SID mirrors the first query's = test. Each contract
                ' of the supplier with a non-NULL SID comes from exactly one of the two queries.
                Condizione = Condizione & "   and SIDContratto <> '" & SIDFornitoreSupportoSelezionato.ToString() & "'"
                Condizione = Condizione & " order by DescrizioneContratto"

                SwErrore = False
                Cmd = New SqlCommand(Condizione, Cn)

                Try
                    Rd = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                If SwErrore = False Then

                    With Rd
                        If .HasRows Then
                            Do While .Read()
                                I = 0
                                SIDContratto = .GetGuid(I) : I = I + 1
                                DescrizioneContratto = .GetString(I).Trim : I = I + 1
                                SwContrattoAutorizzatoPerUtilizzoConTipoProblema = .GetBoolean(I) : I = I + 1
                                If SwContrattoAutorizzatoPerUtilizzoConTipoProblema Or _
                                   (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And SIDContratto = SIDContrattoPredefinitoSuOggetto_internal) Then
                                    If SIDContratto = SIDContrattoSelezionato Then
                                        SwContrattoSelezionatoPresente = True
                                    End If
                                    If SwElementoDaVisualizzare = False Then
                                        SwElementoDaVisualizzare = True
                                        SIDPrimoContrattoAutorizzato = SIDContratto
                                        PrimoDescrizioneContrattoAutorizzato = DescrizioneContratto
                                    End If
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                    Rd = Nothing
                Else
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            Cn.Close()

        End If

        If SwErrore = False Then
            If SwElementoDaVisualizzare Then
                If SwContrattoSelezionatoPresente = False Then
                    ' Example: supplier S has contracts X, which is stored but unauthorised, and Y
                    ' and Z, both authorised, in description order, and none is keyed by S. The
                    ' result is False. With the stop flag clear, Y's SID seeds contract, priority
                    ' and coverage.
                    ControllaSIDContrattoAutorizzatoPerNuovoTipoProblema = False
                    If SwStoppaMessaggiDiErroreSuccessivi_internal = False Then
                        SwStoppaMessaggiDiErroreSuccessivi_internal = True
                        ' As in the supplier check, SwMostraMessaggi only controls the box. The
                        ' stop flag, the replacement and the follow-up checks are applied either
                        ' way.
                        If SwMostraMessaggi Then
                            MsgBox(My.Resources.Il_contratto_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema & ". " & _
                                   My.Resources.Il_nuovo_contratto_selezionato_è & " " & PrimoDescrizioneContrattoAutorizzato, _
                                   MsgBoxStyle.Exclamation, _
                                   My.Resources.Attenzione)
                        End If
                        ' The contract's SID seeds priority and coverage, matching the row each of
                        ' them lists first.
                        SIDContrattoSelezionatoIniziale_internal = SIDPrimoContrattoAutorizzato
                        SIDPrioritàSelezionatoIniziale_internal = SIDPrimoContrattoAutorizzato
                        SIDCoperturaSelezionatoIniziale_internal = SIDPrimoContrattoAutorizzato
                        ControllaSIDPrioritàAutorizzatoPerNuovoTipoProblema(False)
                        ControllaSIDCoperturaAutorizzatoPerNuovoTipoProblema(False)
                    End If
                End If
            Else
                ' Here the message is shown before the stop flag is set, but the effect is the
                ' same as in the supplier check.
                ControllaSIDContrattoAutorizzatoPerNuovoTipoProblema = False
                If SwStoppaMessaggiDiErroreSuccessivi_internal = False Then
                    If SwMostraMessaggi Then
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_contratti_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    SwStoppaMessaggiDiErroreSuccessivi_internal = True
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' This returns False when the stored priority is not authorised for the current supplier,
    ''' contract and problem types, or when none is.
    ''' </summary>
    Private Function ControllaSIDPrioritàAutorizzatoPerNuovoTipoProblema(ByVal SwMostraMessaggi As Boolean) As Boolean

        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Rd As SqlDataReader = Nothing
        Dim Condizione As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDPriorità As Guid
        Dim DescrizionePriorità As String
        Dim SwPrioritàAutorizzatoPerUtilizzoConTipoProblema As Boolean = False
        Dim SwElementoDaVisualizzare As Boolean = False
        Dim SwPrioritàSelezionatoPresente As Boolean = False
        Dim SIDPrimoPrioritàAutorizzato As Guid = GUID_NULLO
        Dim PrimoDescrizionePrioritàAutorizzato As String = ""
        Dim I As Integer

        ControllaSIDPrioritàAutorizzatoPerNuovoTipoProblema = True

        Cn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            Cn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If SwErrore = False Then

            Condizione = "Select SIDPriorità, DescrizionePriorità,"
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                Condizione = Condizione & " dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato('" & SIDOrganizzazione_inherited.ToString() & "',"
                Condizione = Condizione & "      '" & SIDTipoProblema1_inherited.ToString() & "',"
                Condizione = Condizione & "      '" & SIDTipoProblema2_inherited.ToString() & "',"
                Condizione = Condizione & "      '" & SIDTipoProblema3_inherited.ToString() & "',"
                Condizione = Condizione & "      SIDFornitore, SIDContratto, SIDPriorità)"
            Else
                Condizione = Condizione & " cast(1 as bit)"
            End If
            Condizione = Condizione & " from ContrattiTipiPriorità"
            Condizione = Condizione & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString() & "'"
            Condizione = Condizione & "   and SIDFornitore = '" & SIDFornitoreSupportoSelezionato.ToString() & "'"
            ' Supplier and contract come from the Selezionato properties. During
            ' ModificaTipoProblemaInChiamataCorrente they are the stored initial SIDs, including
            ' any replacement the supplier or contract check has just made.
            Condizione = Condizione & "   and SIDContratto = '" & SIDContrattoSelezionato.ToString() & "'"
            Condizione = Condizione & "   and SIDPriorità = '" & SIDContrattoSelezionato.ToString() & "'"

            SwErrore = False
            Cmd = New SqlCommand(Condizione, Cn)

            Try
                Rd = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If SwErrore = False Then

                With Rd
                    If .HasRows Then
                        .Read()
                        I = 0
                        SIDPriorità = .GetGuid(I) : I = I + 1
                        DescrizionePriorità = .GetString(I).Trim : I = I + 1
                        SwPrioritàAutorizzatoPerUtilizzoConTipoProblema = .GetBoolean(I) : I = I + 1
                        If SwPrioritàAutorizzatoPerUtilizzoConTipoProblema Or _
                           (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And SIDPriorità = SIDPrioritàPredefinitoSuOggetto_internal) Then
                            If SIDPriorità = SIDPrioritàSelezionato Then
                                SwPrioritàSelezionatoPresente = True
                            End If
                            If SwElementoDaVisualizzare = False Then
                                SwElementoDaVisualizzare = True
                                SIDPrimoPrioritàAutorizzato = SIDPriorità
                                PrimoDescrizionePrioritàAutorizzato = DescrizionePriorità
                            End If
                        End If
                    End If
                    .Close()
                End With
                Rd = Nothing

                Condizione = "Select SIDPriorità, DescrizionePriorità,"
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    Condizione = Condizione & " dbo.FNTipoProblemaFornitoreContrattoTipoPrioritàAutorizzato('" & SIDOrganizzazione_inherited.ToString() & "',"
                    Condizione = Condizione & "      '" & SIDTipoProblema1_inherited.ToString() & "',"
                    Condizione = Condizione & "      '" & SIDTipoProblema2_inherited.ToString() & "',"
                    Condizione = Condizione & "      '" & SIDTipoProblema3_inherited.ToString() & "',"
                    Condizione = Condizione & "      SIDFornitore, SIDContratto, SIDPriorità)"
                Else
                    Condizione = Condizione & " cast(1 as bit)"
                End If
                Condizione = Condizione & " from ContrattiTipiPriorità"
                Condizione = Condizione & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString() & "'"
                Condizione = Condizione & "   and SIDFornitore = '" & SIDFornitoreSupportoSelezionato.ToString() & "'"
                Condizione = Condizione & "   and SIDContratto = '" & SIDContrattoSelezionato.ToString() & "'"
                ' The = and <> tests on the contract SID split the priorities between the two
                ' queries. The first authorised row found therefore follows the same order as the
                ' priority loader.
                Condizione = Condizione & "   and SIDPriorità <> '" & SIDContrattoSelezionato.ToString() & "'"
                Condizione = Condizione & " order by DescrizionePriorità"

                SwErrore = False
                Cmd = New SqlCommand(Condizione, Cn)

                Try
                    Rd = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                If SwErrore = False Then

                    With Rd
                        If .HasRows Then
                            Do While .Read()
                                I = 0
                                SIDPriorità = .GetGuid(I) : I = I + 1
                                DescrizionePriorità = .GetString(I).Trim : I = I + 1
                                SwPrioritàAutorizzatoPerUtilizzoConTipoProblema = .GetBoolean(I) : I = I + 1
                                If SwPrioritàAutorizzatoPerUtilizzoConTipoProblema Or _
                                   (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And SIDPriorità = SIDPrioritàPredefinitoSuOggetto_internal) Then
                                    If SIDPriorità = SIDPrioritàSelezionato Then
                                        SwPrioritàSelezionatoPresente = True
                                    End If
                                    If SwElementoDaVisualizzare = False Then
                                        SwElementoDaVisualizzare = True
                                        SIDPrimoPrioritàAutorizzato = SIDPriorità
                                        PrimoDescrizionePrioritàAutorizzato = DescrizionePriorità
                                    End If
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                    Rd = Nothing
                Else
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            Cn.Close()

        End If

        If SwErrore = False Then
            If SwElementoDaVisualizzare Then
                If SwPrioritàSelezionatoPresente = False Then
                    ControllaSIDPrioritàAutorizzatoPerNuovoTipoProblema = False
                    ' This check never sets the stop flag, unlike the supplier and contract
                    ' checks. Its message and replacement happen only while an earlier check has
                    ' not set it.
                    If SwStoppaMessaggiDiErroreSuccessivi_internal = False Then
                        If SwMostraMessaggi Then
                            MsgBox(My.Resources.La_priorità_precedentemente_assegnata_al_ticket_non_è_autorizzata_per_il_nuovo_tipo_di_problema & ". " & _
                                   My.Resources.La_nuova_priorità_selezionata_è & " " & PrimoDescrizionePrioritàAutorizzato, _
                                   MsgBoxStyle.Exclamation, _
                                   My.Resources.Attenzione)
                        End If
                        ' The replacement is the first authorised priority in the priority
                        ' loader's own order. The next Renderizza, loading the same supplier and
                        ' contract, lists it and selects it.
                        SIDPrioritàSelezionatoIniziale_internal = SIDPrimoPrioritàAutorizzato
                    End If
                End If
            Else
                ' No authorised priority exists for this contract and problem type, so the result
                ' is False.
                ControllaSIDPrioritàAutorizzatoPerNuovoTipoProblema = False
                ' No stop flag is set here. The coverage check that follows in the same call can
                ' still show its own message.
                If SwStoppaMessaggiDiErroreSuccessivi_internal = False Then
                    If SwMostraMessaggi Then
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_priorità_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' This is the coverage counterpart of the priority check. It compares against
    ''' SIDCoperturaSelezionato and replaces only SIDCoperturaSelezionatoIniziale_internal.
    ''' </summary>
    Private Function ControllaSIDCoperturaAutorizzatoPerNuovoTipoProblema(ByVal SwMostraMessaggi As Boolean) As Boolean

        Dim Cn As SqlConnection
        Dim Cmd As SqlCommand
        Dim Rd As SqlDataReader = Nothing
        Dim Condizione As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDCopertura As Guid
        Dim DescrizioneCopertura As String
        Dim SwCoperturaAutorizzatoPerUtilizzoConTipoProblema As Boolean = False
        Dim SwElementoDaVisualizzare As Boolean = False
        Dim SwCoperturaSelezionatoPresente As Boolean = False
        Dim SIDPrimoCoperturaAutorizzato As Guid = GUID_NULLO
        Dim PrimoDescrizioneCoperturaAutorizzato As String = ""
        Dim I As Integer

        ControllaSIDCoperturaAutorizzatoPerNuovoTipoProblema = True

        Cn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            Cn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If SwErrore = False Then

            Condizione = "Select SIDCopertura, DescrizioneCopertura,"
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                Condizione = Condizione & " dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato('" & SIDOrganizzazione_inherited.ToString() & "',"
                Condizione = Condizione & "      '" & SIDTipoProblema1_inherited.ToString() & "',"
                Condizione = Condizione & "      '" & SIDTipoProblema2_inherited.ToString() & "',"
                Condizione = Condizione & "      '" & SIDTipoProblema3_inherited.ToString() & "',"
                Condizione = Condizione & "      SIDFornitore, SIDContratto, SIDCopertura)"
            Else
                Condizione = Condizione & " cast(1 as bit)"
            End If
            Condizione = Condizione & " from ContrattiTipiCopertura"
            Condizione = Condizione & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString() & "'"
            Condizione = Condizione & "   and SIDFornitore = '" & SIDFornitoreSupportoSelezionato.ToString() & "'"
            Condizione = Condizione & "   and SIDContratto = '" & SIDContrattoSelezionato.ToString() & "'"
            ' Like the coverage loader, the first query looks for the coverage whose SID equals
            ' the contract SID, and the second takes the rest by description.
            Condizione = Condizione & "   and SIDCopertura = '" & SIDContrattoSelezionato.ToString() & "'"

            SwErrore = False
            Cmd = New SqlCommand(Condizione, Cn)

            Try
                Rd = Cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If SwErrore = False Then

                With Rd
                    If .HasRows Then
                        .Read()
                        I = 0
                        SIDCopertura = .GetGuid(I) : I = I + 1
                        DescrizioneCopertura = .GetString(I).Trim : I = I + 1
                        SwCoperturaAutorizzatoPerUtilizzoConTipoProblema = .GetBoolean(I) : I = I + 1
                        If SwCoperturaAutorizzatoPerUtilizzoConTipoProblema Or _
                           (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And SIDCopertura = SIDCoperturaPredefinitoSuOggetto_internal) Then
                            If SIDCopertura = SIDCoperturaSelezionato Then
                                SwCoperturaSelezionatoPresente = True
                            End If
                            If SwElementoDaVisualizzare = False Then
                                SwElementoDaVisualizzare = True
                                SIDPrimoCoperturaAutorizzato = SIDCopertura
                                PrimoDescrizioneCoperturaAutorizzato = DescrizioneCopertura
                            End If
                        End If
                    End If
                    .Close()
                End With
                Rd = Nothing

                Condizione = "Select SIDCopertura, DescrizioneCopertura,"
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    Condizione = Condizione & " dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato('" & SIDOrganizzazione_inherited.ToString() & "',"
                    Condizione = Condizione & "      '" & SIDTipoProblema1_inherited.ToString() & "',"
                    Condizione = Condizione & "      '" & SIDTipoProblema2_inherited.ToString() & "',"
                    Condizione = Condizione & "      '" & SIDTipoProblema3_inherited.ToString() & "',"
                    Condizione = Condizione & "      SIDFornitore, SIDContratto, SIDCopertura)"
                Else
                    Condizione = Condizione & " cast(1 as bit)"
                End If
                Condizione = Condizione & " from ContrattiTipiCopertura"
                Condizione = Condizione & " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString() & "'"
                Condizione = Condizione & "   and SIDFornitore = '" & SIDFornitoreSupportoSelezionato.ToString() & "'"
                Condizione = Condizione & "   and SIDContratto = '" & SIDContrattoSelezionato.ToString() & "'"
                Condizione = Condizione & "   and SIDCopertura <> '" & SIDContrattoSelezionato.ToString() & "'"
                Condizione = Condizione & " order by DescrizioneCopertura"

                SwErrore = False
                Cmd = New SqlCommand(Condizione, Cn)

                Try
                    Rd = Cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                If SwErrore = False Then

                    With Rd
                        If .HasRows Then
                            Do While .Read()
                                I = 0
                                SIDCopertura = .GetGuid(I) : I = I + 1
                                DescrizioneCopertura = .GetString(I).Trim : I = I + 1
                                SwCoperturaAutorizzatoPerUtilizzoConTipoProblema = .GetBoolean(I) : I = I + 1
                                If SwCoperturaAutorizzatoPerUtilizzoConTipoProblema Or _
                                   (SwAutorizzaFornitoreEContrattoPredefinitiSuOggetto_internal And SIDCopertura = SIDCoperturaPredefinitoSuOggetto_internal) Then
                                    If SIDCopertura = SIDCoperturaSelezionato Then
                                        SwCoperturaSelezionatoPresente = True
                                    End If
                                    If SwElementoDaVisualizzare = False Then
                                        SwElementoDaVisualizzare = True
                                        SIDPrimoCoperturaAutorizzato = SIDCopertura
                                        PrimoDescrizioneCoperturaAutorizzato = DescrizioneCopertura
                                    End If
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                    Rd = Nothing
                Else
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            Cn.Close()

        End If

        If SwErrore = False Then
            If SwElementoDaVisualizzare Then
                If SwCoperturaSelezionatoPresente = False Then
                    ControllaSIDCoperturaAutorizzatoPerNuovoTipoProblema = False
                    ' As with priority, the stop flag is read here but never set. The replacement
                    ' of the initial coverage SID depends on the supplier and contract checks
                    ' having stayed silent so far.
                    If SwStoppaMessaggiDiErroreSuccessivi_internal = False Then
                        If SwMostraMessaggi Then
                            MsgBox(My.Resources.La_copertura_precedentemente_assegnata_al_ticket_non_è_autorizzata_per_il_nuovo_tipo_di_problema & ". " & _
                                   My.Resources.La_nuova_copertura_selezionata_è & " " & PrimoDescrizioneCoperturaAutorizzato, _
                                   MsgBoxStyle.Exclamation, _
                                   My.Resources.Attenzione)
                        End If
                        SIDCoperturaSelezionatoIniziale_internal = SIDPrimoCoperturaAutorizzato
                    End If
                End If
            Else
                ' With no authorised coverage at all, the stored coverage SID is kept. The loader
                ' will then list only unauthorised coverages with the marker when
                ' SwMostraElementiNonAutorizzati_inherited is True, and nothing otherwise.
                ControllaSIDCoperturaAutorizzatoPerNuovoTipoProblema = False
                If SwStoppaMessaggiDiErroreSuccessivi_internal = False Then
                    If SwMostraMessaggi Then
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_coperture_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If
            End If
        End If

    End Function

#End Region

#Region "Funzioni Friend"

    ''' <summary>
    ''' Renderizza clears SwControlloMaiRenderizzato_inherited before loading. The child loaders
    ''' read SIDFornitoreSupportoSelezionato and SIDContrattoSelezionato, and those properties only
    ''' report the combo contents once the flag is False. The first rendering starts from the stored
    ''' initial supplier and contract. Later renderings start from whatever is selected at that
    ''' moment, so a re-render keeps the operator's current choices.
    ''' </summary>
    Public Sub Renderizza()

        If SwControlloMaiRenderizzato_inherited Then
            SwControlloMaiRenderizzato_inherited = False
            CaricaControlli_Livello1(SIDFornitoreSupportoSelezionatoIniziale_internal, SIDContrattoSelezionatoIniziale_internal, SIDPrioritàSelezionatoIniziale_internal, SIDCoperturaSelezionatoIniziale_internal)
        Else
            ' Example: the operator has selected contract C2. A second Renderizza reloads every
            ' level from the database with C2 as the preference and selects it again if it is
            ' still listed. Otherwise the contract level falls back.
            CaricaControlli_Livello1(SIDFornitoreSupportoSelezionato, SIDContrattoSelezionato, SIDPrioritàSelezionato, SIDCoperturaSelezionato)
        End If

    End Sub

    ''' <summary>
    ''' The supplier combo gets focus because it is first in the tab order set in Load.
    ''' </summary>
    Public Sub SetFocusIniziale()

        ImageComboBoxFornitoriSupporto.Focus()

    End Sub

#End Region

#Region "Proprietà Readonly"

    ''' <summary>
    ''' While the control has never been rendered, this returns the initial SID. After that it
    ''' returns the SID in the selected item's Tag. With no selected item, the exception from
    ''' SelectedItem being Nothing is caught and GUID_NULLO is used.
    ''' </summary>
    Public ReadOnly Property SIDFornitoreSupportoSelezionato() As Guid
        Get
            Dim FF As OggettoFornitore
            Dim SIDFornitoreSupporto As Guid

            Try
                FF = ImageComboBoxFornitoriSupporto.SelectedItem.Tag
            Catch ex As Exception
                FF = New OggettoFornitore(GUID_NULLO, "")
            End Try

            If SwControlloMaiRenderizzato_inherited = True Then
                SIDFornitoreSupporto = SIDFornitoreSupportoSelezionatoIniziale_internal
            Else
                SIDFornitoreSupporto = FF.SIDFornitore
            End If

            Return SIDFornitoreSupporto

        End Get
    End Property

    ''' <summary>
    ''' This follows the same rule as the supplier property. The fallback object uses DATA_DUMMY and
    ''' zero ticket counts, but only its SIDContratto is read.
    ''' </summary>
    Public ReadOnly Property SIDContrattoSelezionato() As Guid
        Get
            Dim Oggetto As OggettoContratto350
            Dim SIDContratto As Guid

            Try
                Oggetto = ImageComboBoxContratti.SelectedItem.Tag
            Catch ex As Exception
                Oggetto = New OggettoContratto350(GUID_NULLO, GUID_NULLO, "", Nothing, DATA_DUMMY, 0, 0)
            End Try

            If SwControlloMaiRenderizzato_inherited = True Then
                SIDContratto = SIDContrattoSelezionatoIniziale_internal
            Else
                ' After rendering, a contract combo with no selected item returns GUID_NULLO here.
                ' Livello3 then queries priorities and coverages with GUID_NULLO as the contract.
                SIDContratto = Oggetto.SIDContratto
            End If

            Return SIDContratto

        End Get
    End Property

    ''' <summary>
    ''' This follows the same rule as the supplier property, with GUID_NULLO when no priority is
    ''' selected after rendering.
    ''' </summary>
    Public ReadOnly Property SIDPrioritàSelezionato() As Guid
        Get
            Dim Oggetto As OggettoContrattoTipoPriorità350
            Dim SIDPriorità As Guid

            Try
                Oggetto = ImageComboBoxTipiPriorità.SelectedItem.Tag
            Catch ex As Exception
                Oggetto = New OggettoContrattoTipoPriorità350(GUID_NULLO, GUID_NULLO, GUID_NULLO, 0, 0, 0)
            End Try

            If SwControlloMaiRenderizzato_inherited = True Then
                SIDPriorità = SIDPrioritàSelezionatoIniziale_internal
            Else
                SIDPriorità = Oggetto.SIDPriorità
            End If

            Return SIDPriorità

        End Get
    End Property

    ''' <summary>
    ''' This follows the same rule as the supplier property, with GUID_NULLO when no coverage is
    ''' selected after rendering.
    ''' </summary>
    Public ReadOnly Property SIDCoperturaSelezionato() As Guid
        Get
            Dim Oggetto As OggettoContrattoTipoCopertura350
            Dim SIDCopertura As Guid

            Try
                Oggetto = ImageComboBoxTipiCopertura.SelectedItem.Tag
            Catch ex As Exception
                Oggetto = New OggettoContrattoTipoCopertura350(GUID_NULLO, GUID_NULLO, GUID_NULLO)
            End Try

            If SwControlloMaiRenderizzato_inherited = True Then
                SIDCopertura = SIDCoperturaSelezionatoIniziale_internal
            Else
                SIDCopertura = Oggetto.SIDCopertura
            End If

            Return SIDCopertura

        End Get
    End Property

    ''' <summary>
    ''' This is set by the four selection handlers and by ModificaTipoProblemaInChiamataCorrente
    ''' when a stored choice was replaced. Nothing in this class sets it back to False.
    ''' </summary>
    Public ReadOnly Property SwControlloModificatoMaNonSalvato() As Boolean
        Get
            Return SwControlloModificatoMaNonSalvato_inherited
        End Get
    End Property

#End Region

End Class
