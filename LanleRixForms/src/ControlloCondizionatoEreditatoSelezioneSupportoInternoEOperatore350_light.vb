Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient

''' <summary>
''' Builds on ControlloCondizionatoBase, which holds every member ending in _inherited (connection
''' settings, problem types, display switches and the loading, modified and never-rendered flags);
''' this class adds the four-level cascade and the authorization checks on top of them.
''' </summary>
Public Class ControlloCondizionatoEreditatoSelezioneSupportoInternoEOperatore350_light
    Inherits ControlloCondizionatoBase

    'Proprietà private
    Private TipoSelezioneControllo_internal As TipoAutorizzazioneGruppoSupporto = TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE
    ''' <summary>
    ''' These three fields and the operator field below hold the chain to select on the next
    ''' Renderizza while the control has never been rendered. The Selezionato properties return them
    ''' instead of the combo contents in that state, and ModificaTipoProblemaInChiamataCorrente and
    ''' the Controlla functions rewrite them when the current chain is no longer authorized.
    ''' </summary>
    Private SIDTipoGruppoSupporto1SelezionatoIniziale_internal As Guid = GUID_NULLO
    Private SIDTipoGruppoSupporto2SelezionatoIniziale_internal As Guid = GUID_NULLO
    Private SIDGruppoSupportoSelezionatoIniziale_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' The operator is identified by a byte array rather than a Guid because the operators query
    ''' returns the operator's SID as binary; it is matched in CaricaImageComboBoxOperatori by
    ''' comparing string forms, so Nothing is an allowed value meaning that no operator is
    ''' preselected.
    ''' </summary>
    Private SIDOperatoreNTSelezionatoIniziale_internal As Byte()
    ''' <summary>
    ''' One flag per selection mode. It is passed to
    ''' ModuliComuni_inherited.LeggiAutorizzazioniGruppoSupportoTipoProblema350 together with the
    ''' problem types, then read back by the loaders and by
    ''' SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoCorrente. When the flag for the current
    ''' mode is True, the object's default group counts as authorized even if the database function
    ''' returns false for it.
    ''' </summary>
    Private SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal As Boolean = False
    Private SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura_internal As Boolean = False
    Private SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione_internal As Boolean = False
    ''' <summary>
    ''' Type and SID of the object the call refers to, read from the call row by CaricaDatiChiamata.
    ''' A NULL object SID becomes GUID_NULLO. Both are passed to
    ''' LeggiValoriGruppiSupportoPredefinitiPerOggetto350 to look up the object's default support
    ''' chain.
    ''' </summary>
    Private TipoOggetto_internal As TipoOggettoChiamata
    Private SIDOggetto_internal As Guid
    ''' <summary>
    ''' The object's default first-level type, second-level type and group. Each level compares its
    ''' rows against the matching field, so a row equal to the default is treated as authorized
    ''' whenever the current mode's object-default flag is on.
    ''' </summary>
    Private SIDTipoGruppoSupporto1PredefinitoSuOggetto_internal As Guid
    Private SIDTipoGruppoSupporto2PredefinitoSuOggetto_internal As Guid
    Private SIDGruppoSupportoPredefinitoSuOggetto_internal As Guid
    ''' <summary>
    ''' Latch used by the three Controlla...AutorizzatoPerNuovoTipoProblema functions so that only
    ''' the first failing level shows its message box during one
    ''' ModificaTipoProblemaInChiamataCorrente run. That method sets it to False before the checks,
    ''' and a check that fails sets it to True.
    ''' </summary>
    Private SwStoppaMessaggiDiErroreSuccessivi_internal As Boolean = False


    'Metodi pubblici
    Public Sub CaricaDati(ByVal TipoConfigurazioneControllo As TipoConfigurazioneControllo, ByVal SwMostraMessaggiErrore As Boolean, ByVal SwConsentiComboBoxVuoti As Boolean, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoGruppoSupporto1SelezionatoIniziale As Guid, ByVal SIDTipoGruppoSupporto2SelezionatoIniziale As Guid, ByVal SIDGruppoSupportoSelezionatoIniziale As Guid, ByVal SIDOperatoreNTSelezionatoIniziale As Byte())
        'Caricare i dati nel controllo
        '--------------------------------------------------------------------------

        'Memorizza le proprietà
        '--------------------------------------------------------------------------------
        InizializzaControllo(TipoConfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)
        ' Setting the never-rendered flag makes the Selezionato properties answer with the initial
        ' values stored just below until Renderizza loads the combos. This entry point leaves the
        ' problem types untouched, so when the first one is GUID_NULLO every loader marks all rows
        ' as authorized through the constant bit column.
        SwControlloMaiRenderizzato_inherited = True
        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDTipoGruppoSupporto1SelezionatoIniziale_internal = SIDTipoGruppoSupporto1SelezionatoIniziale
        SIDTipoGruppoSupporto2SelezionatoIniziale_internal = SIDTipoGruppoSupporto2SelezionatoIniziale
        SIDGruppoSupportoSelezionatoIniziale_internal = SIDGruppoSupportoSelezionatoIniziale
        SIDOperatoreNTSelezionatoIniziale_internal = SIDOperatoreNTSelezionatoIniziale
        SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti

        'Resetta e Carica i valori iniziali dei controlli
        '--------------------------------------------------------------------------
        ResettaImageComboBox()
    End Sub
    ''' <summary>
    ''' Same as CaricaDati but also stores the three problem types, the selection mode and the
    ''' display switches for unauthorized rows. As with the other entry points, the combos are only
    ''' emptied here, and the caller must call Renderizza to query and fill them.
    ''' </summary>
    Public Sub CaricaDatiConTipoProblema(ByVal TipoconfigurazioneControllo As TipoConfigurazioneControllo, ByVal SwMostraMessaggiErrore As Boolean, ByVal SwMostraElementiNonAutorizzati As Boolean, ByVal SwMostraSoloElementiNonAutorizzatiNecessari As Boolean, ByVal SwConsentiComboBoxVuoti As Boolean, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, ByVal SIDTipoGruppoSupporto1SelezionatoIniziale As Guid, ByVal SIDTipoGruppoSupporto2SelezionatoIniziale As Guid, ByVal SIDGruppoSupportoSelezionatoIniziale As Guid, ByVal SIDOperatoreNTSelezionatoIniziale() As Byte, ByVal TipoSelezioneControllo As TipoAutorizzazioneGruppoSupporto)
        'Caricare i dati nel controllo
        '--------------------------------------------------------------------------

        'Memorizza le proprietà
        '--------------------------------------------------------------------------------
        InizializzaControllo(TipoconfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)
        SwControlloMaiRenderizzato_inherited = True
        SIDOrganizzazione_inherited = SIDOrganizzazione
        ' These problem types feed every authorization query. A GUID_NULLO first problem type
        ' switches all loaders to the constant true bit, so filtering by authorization happens
        ' only when SIDTipoProblema1 is set.
        SIDTipoProblema1_inherited = SIDTipoProblema1
        SIDTipoProblema2_inherited = SIDTipoProblema2
        SIDTipoProblema3_inherited = SIDTipoProblema3
        SIDTipoGruppoSupporto1SelezionatoIniziale_internal = SIDTipoGruppoSupporto1SelezionatoIniziale
        SIDTipoGruppoSupporto2SelezionatoIniziale_internal = SIDTipoGruppoSupporto2SelezionatoIniziale
        SIDGruppoSupportoSelezionatoIniziale_internal = SIDGruppoSupportoSelezionatoIniziale
        SIDOperatoreNTSelezionatoIniziale_internal = SIDOperatoreNTSelezionatoIniziale
        ' Must be stored before Renderizza, because each loader reads it while building its SQL to
        ' pick the authorization function and the per-mode object-default flag.
        TipoSelezioneControllo_internal = TipoSelezioneControllo
        SwMostraElementiNonAutorizzati_inherited = SwMostraElementiNonAutorizzati
        ' The "only necessary" switch is meaningful only together with showing unauthorized rows,
        ' so it is forced to False otherwise. For example, show=False with onlyNecessary=True is
        ' stored as False/False, and unauthorized rows are then always skipped.
        If SwMostraElementiNonAutorizzati_inherited = True Then
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = SwMostraSoloElementiNonAutorizzatiNecessari
        Else
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False
        End If
        SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti

        'Resetta e Carica i valori iniziali dei controlli
        '--------------------------------------------------------------------------
        ResettaImageComboBox()
    End Sub
    ''' <summary>
    ''' Loads the control from an existing call. Instead of receiving problem types and initial
    ''' selections, it reads them from the database for the call identified by organisation, call
    ''' type, year and number, together with the object type and SID whose default group affects
    ''' authorization.
    ''' </summary>
    Public Sub CaricaDatiConChiamata(ByVal TipoconfigurazioneControllo As TipoConfigurazioneControllo, ByVal SwMostraMessaggiErrore As Boolean, ByVal SwMostraElementiNonAutorizzati As Boolean, ByVal SwMostraSoloElementiNonAutorizzatiNecessari As Boolean, ByVal SwConsentiComboBoxVuoti As Boolean, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Int16, ByVal NumeroChiamata As Integer, ByVal TipoSelezioneControllo As TipoAutorizzazioneGruppoSupporto)
        'Caricare i dati nel controllo
        '--------------------------------------------------------------------------

        'Memorizza le proprietà
        '--------------------------------------------------------------------------------
        InizializzaControllo(TipoconfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)
        SwControlloMaiRenderizzato_inherited = True
        SIDOrganizzazione_inherited = SIDOrganizzazione
        ' The call keys have to be stored before CaricaDatiChiamata runs, because that method
        ' builds its WHERE clauses from them and writes the problem types, initial chain and
        ' object data it finds into the fields.
        SIDTipoChiamata_inherited = SIDTipoChiamata
        AnnoRiferimento_inherited = AnnoRiferimento
        NumeroChiamata_inherited = NumeroChiamata
        ' Runs synchronously with its own connection. If the call row is not found, the problem
        ' type and initial fields keep their previous values, but the authorization flags and
        ' object defaults are still requested for whatever values are present.
        CaricaDatiChiamata()
        ' Set after the call data is read; CaricaDatiChiamata does not use the mode, and the mode
        ' only matters from the next Renderizza onwards.
        TipoSelezioneControllo_internal = TipoSelezioneControllo
        SwMostraElementiNonAutorizzati_inherited = SwMostraElementiNonAutorizzati
        If SwMostraElementiNonAutorizzati_inherited = True Then
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = SwMostraSoloElementiNonAutorizzatiNecessari
        Else
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False
        End If
        SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti

        'Resetta e Carica i valori iniziali dei controlli
        '-------------------------------------------------------------------------
        ResettaImageComboBox()
    End Sub
    ''' <summary>
    ''' Switches the selection mode and, unless a load is in progress, reloads all four levels with
    ''' no preferred initial values. Each combo then selects its first item, or nothing when empty
    ''' combos are allowed. The base-class change notification is raised only if one of the three
    ''' group-level selections ends up different.
    ''' </summary>
    Public Sub CambiaTipoSelezioneGruppoSupporto(ByVal TipoSelezioneControllo As TipoAutorizzazioneGruppoSupporto)
        Dim SIDPrecedenteTipoGruppoSupporto1Selezionato As Guid
        Dim SIDPrecedenteTipoGruppoSupporto2Selezionato As Guid
        Dim SIDPrecedenteGruppoSupportoSelezionato As Guid
        Dim SIDNuovoTipoGruppoSupporto1Selezionato As Guid
        Dim SIDNuovoTipoGruppoSupporto2Selezionato As Guid
        Dim SIDNuovoGruppoSupportoSelezionato As Guid

        ' Storing the mode first means that the reload below already builds its queries with the
        ' new authorization function and object-default flag.
        TipoSelezioneControllo_internal = TipoSelezioneControllo
        ' Captured before the never-rendered flag is touched: if the control was already rendered
        ' these come from the combos, otherwise from the stored initial values. The operator is
        ' not captured and is not part of the change test.
        SIDPrecedenteTipoGruppoSupporto1Selezionato = SIDTipoGruppoSupporto1Selezionato
        SIDPrecedenteTipoGruppoSupporto2Selezionato = SIDTipoGruppoSupporto2Selezionato
        SIDPrecedenteGruppoSupportoSelezionato = SIDGruppoSupportoSelezionato
        ' While a load is in progress this stays True, so the properties keep returning the stored
        ' initial values and the next Renderizza selects the stored chain instead of the current
        ' combo contents.
        SwControlloMaiRenderizzato_inherited = True

        ' When a load is already running, only the mode and flag change; the combos are left alone
        ' and no event is raised.
        If SwControlloInCaricamento_inherited = False Then
            SwControlloModificatoMaNonSalvato_inherited = True
            SwControlloMaiRenderizzato_inherited = False
            ' The flag was cleared just above so that, inside the cascade,
            ' SIDTipoGruppoSupporto1Selezionato and the others read the freshly filled combos
            ' instead of the initial fields. Passing GUID_NULLO for every level and Nothing for
            ' the operator asks for no particular preselection.
            CaricaControlli_Livello1(GUID_NULLO, GUID_NULLO, GUID_NULLO, Nothing)

            'Se i valori dopo il ricaricamento sono variati, esegue gli eventi change
            '--------------------------------------------------------------------------------------------
            SIDNuovoTipoGruppoSupporto1Selezionato = SIDTipoGruppoSupporto1Selezionato
            SIDNuovoTipoGruppoSupporto2Selezionato = SIDTipoGruppoSupporto2Selezionato
            SIDNuovoGruppoSupportoSelezionato = SIDGruppoSupportoSelezionato
            ' Example: the previous group was G1, and under the new mode the reloaded list selects
            ' G2 at index 0, so the base notification runs. If all three SIDs are the same,
            ' nothing is raised, even if the operator list changed.
            If SIDPrecedenteTipoGruppoSupporto1Selezionato <> SIDNuovoTipoGruppoSupporto1Selezionato Or _
                        SIDPrecedenteTipoGruppoSupporto2Selezionato <> SIDNuovoTipoGruppoSupporto2Selezionato Or _
                        SIDPrecedenteGruppoSupportoSelezionato <> SIDNuovoGruppoSupportoSelezionato Then

                'Esegue l'evento
                '----------------------------------------------------------------------------
                EseguiEventoClasseBaseValoriModificati()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Applies new problem types to the call being edited. It snapshots the current chain, rereads
    ''' the per-mode authorization flags and object defaults, then runs the three level checks in
    ''' order. If any check fails, it marks the control modified and empties the combos, so the next
    ''' Renderizza rebuilds them from the initial values that the checks may have replaced.
    ''' </summary>
    Public Sub ModificaTipoProblemaInChiamataCorrente(ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid)
        'Modifica il tipo problema nella chiamata corrente
        '--------------------------------------------------------------------------------'
        SIDTipoProblema1_inherited = SIDTipoProblema1
        SIDTipoProblema2_inherited = SIDTipoProblema2
        SIDTipoProblema3_inherited = SIDTipoProblema3
        ' Only a rendered control has a real combo selection to snapshot. An unrendered one
        ' already holds its pending chain in the initial fields, and reading the properties would
        ' just return those same fields.
        If SwControlloMaiRenderizzato_inherited = False Then
            SIDTipoGruppoSupporto1SelezionatoIniziale_internal = SIDTipoGruppoSupporto1Selezionato
            SIDTipoGruppoSupporto2SelezionatoIniziale_internal = SIDTipoGruppoSupporto2Selezionato
            SIDGruppoSupportoSelezionatoIniziale_internal = SIDGruppoSupportoSelezionato
            SIDOperatoreNTSelezionatoIniziale_internal = SIDOperatoreNTSelezionato
        End If
        ' From here on the Selezionato properties return the snapshot, so the checks compare
        ' against it and any replacement written by a check is immediately seen by the next
        ' level's check.
        SwControlloMaiRenderizzato_inherited = True
        ' Re-arms the message latch so that exactly one message can be shown for this run of
        ' checks.
        SwStoppaMessaggiDiErroreSuccessivi_internal = False

        'Rileva i dati per il controllo del supporto
        '--------------------------------------------------------------------
        ModuliComuni_inherited.LeggiAutorizzazioniGruppoSupportoTipoProblema350(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, _
                                                                        SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited, SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal, _
                                                                        SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura_internal, SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione_internal)
        ' Refreshes the object's default chain for the stored object type and SID. These values
        ' are used both by the checks below and by the loaders on the next render.
        ModuliComuni_inherited.LeggiValoriGruppiSupportoPredefinitiPerOggetto350(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, _
                                                        SIDOrganizzazione_inherited, TipoOggetto_internal, SIDOggetto_internal, SIDTipoGruppoSupporto1PredefinitoSuOggetto_internal, _
                                                        SIDTipoGruppoSupporto2PredefinitoSuOggetto_internal, SIDGruppoSupportoPredefinitoSuOggetto_internal)

        'Aggiorna il controllo
        '--------------------------------------------------------------------------
        If ControllaSIDTipoGruppoSupporto1AutorizzatoPerNuovoTipoProblema(True) = True Then
            ' Checks are nested so that a lower level is examined only when every level above it
            ' passed. When level 1 fails, its own check has already cascaded silently to levels 2
            ' and 3.
            If ControllaSIDTipoGruppoSupporto2AutorizzatoPerNuovoTipoProblema(True) = True Then
                ' A group-level check returning True means that the snapshot group is authorized
                ' for the new problem types, so the combos are kept as they are and the control is
                ' not marked modified.
                If ControllaSIDGruppoSupportoAutorizzatoPerNuovoTipoProblema(True) = False Then
                    SwControlloModificatoMaNonSalvato_inherited = True
                    ResettaImageComboBox()
                End If
            Else
                ' Failure at level 2, after level 2 has run its own group check; emptying the
                ' combos forces the next Renderizza to read the possibly updated initial fields.
                SwControlloModificatoMaNonSalvato_inherited = True
                ResettaImageComboBox()
            End If
        Else
            ' Level 1 failed, either because no first-level type is usable or because the stored
            ' one was replaced by the first authorized type. The combos are emptied in both cases.
            SwControlloModificatoMaNonSalvato_inherited = True
            ResettaImageComboBox()
        End If

    End Sub

    'Metodi privati di gestione eventi del controllo
    Private Sub ControlloCondizionatoEreditatoSupportoInterno350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load handler: runs the per-control setup hook and then fixes the tab order to follow the
        ' cascade from the first-level type down to the operator.
        Dim Indice As Integer = 0

        'Globalizza gli elementi del controllo
        '--------------------------------------------------------------------
        GlobalizzaControlli()

        'Imposta i tabindex dei controlli
        '---------------------------------------------------------------------
        Indice = 0
        ' Indices 0 to 3 in cascade order, so keyboard navigation follows the dependency between
        ' levels.
        ImageComboBoxTipiGruppoSupporto1.TabIndex = Indice
        Indice += 1
        ImageComboBoxTipiGruppoSupporto2.TabIndex = Indice
        Indice += 1
        ImageComboBoxGruppiSupporto.TabIndex = Indice
        Indice += 1
        ImageComboBoxOperatori.TabIndex = Indice
    End Sub
    'Metodi privati di gestione eventi dei controlli
    Private Sub ImageComboTipiGruppoSupporto1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiGruppoSupporto1.Load
    End Sub
    ''' <summary>
    ''' A user change of the first-level type reloads the three levels below it, starting from the
    ''' newly selected type with no preferred lower values. Changes made by the loaders themselves
    ''' are ignored because they run with the loading flag set.
    ''' </summary>
    Private Sub ImageComboTipiGruppoSupporto1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiGruppoSupporto1.SelectedIndexChanged
        'Evento Change
        '-------------------------------------------------------------------------
        If SwControlloInCaricamento_inherited = False Then
            SwControlloModificatoMaNonSalvato_inherited = True
            ' Only the first argument is used as a filter. The GUID_NULLO values mean that no
            ' lower item is preferred, so each child combo selects index 0, or none when empty
            ' combos are allowed.
            CaricaControlli_Livello2(SIDTipoGruppoSupporto1Selezionato, GUID_NULLO, GUID_NULLO, Nothing)

            'Esegue l'evento
            '----------------------------------------------------------------------------
            EseguiEventoClasseBaseValoriModificati()
        End If
    End Sub
    Private Sub ImageComboTipiGruppoSupporto2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiGruppoSupporto2.Load
    End Sub
    ''' <summary>
    ''' Second-level change: reloads the group and operator lists under the current first- and
    ''' second-level selections, then raises the base-class change notification.
    ''' </summary>
    Private Sub ImageComboTipiGruppoSupporto2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiGruppoSupporto2.SelectedIndexChanged
        'Evento Change
        '-------------------------------------------------------------------------
        If SwControlloInCaricamento_inherited = False Then
            SwControlloModificatoMaNonSalvato_inherited = True
            ' The first two arguments filter the group query, and GUID_NULLO leaves the group
            ' without a preferred item.
            CaricaControlli_Livello3(SIDTipoGruppoSupporto1Selezionato, SIDTipoGruppoSupporto2Selezionato, GUID_NULLO, Nothing)

            'Esegue l'evento
            '----------------------------------------------------------------------------
            EseguiEventoClasseBaseValoriModificati()
        End If
    End Sub
    Private Sub ImageComboGruppiSupporto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxGruppiSupporto.Load
    End Sub
    ''' <summary>
    ''' Group change: only the operator list depends on it, so only level 4 is reloaded before the
    ''' change notification.
    ''' </summary>
    Private Sub ImageComboGruppiSupporto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxGruppiSupporto.SelectedIndexChanged
        'Evento Change
        '-------------------------------------------------------------------------
        If SwControlloInCaricamento_inherited = False Then
            SwControlloModificatoMaNonSalvato_inherited = True
            ' Passing Nothing for the operator means that no operator SID matches, so the first
            ' operator is selected unless empty combos are allowed.
            CaricaControlli_Livello4(SIDTipoGruppoSupporto1Selezionato, SIDTipoGruppoSupporto2Selezionato, SIDGruppoSupportoSelezionato, Nothing)

            'Esegue l'evento
            '-------------------------------------------------------------------------------
            EseguiEventoClasseBaseValoriModificati()
        End If
    End Sub
    Private Sub ImageComboBoxOperatori_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxOperatori.Load
    End Sub
    ''' <summary>
    ''' Picking an operator triggers no reload and no change notification; the chosen operator is
    ''' read only through SIDOperatoreNTSelezionato.
    ''' </summary>
    Private Sub ImageComboBoxOperatori_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxOperatori.SelectedIndexChanged
    End Sub

    'Metodi privati
    Private Sub GlobalizzaControlli()
        'Nessuna azione da compiere per un controllo read only
    End Sub
    ''' <summary>
    ''' Empties all four combos without querying. It raises the loading flag for the duration so
    ''' that change handlers fired by clearing do not start a reload or mark the control modified.
    ''' </summary>
    Private Sub ResettaImageComboBox()
        'Resetta le image combo box
        '------------------------------------------------------------------------------
        SwControlloInCaricamento_inherited = True
        ' After this, every combo has no selected item, so once the never-rendered flag is cleared
        ' the properties would report GUID_NULLO or Nothing.
        ImageComboBoxTipiGruppoSupporto1.Items.Clear()
        ImageComboBoxTipiGruppoSupporto2.Items.Clear()
        ImageComboBoxGruppiSupporto.Items.Clear()
        ImageComboBoxOperatori.Items.Clear()
        SwControlloInCaricamento_inherited = False
    End Sub
    ''' <summary>
    ''' Full cascade: fills level 1 with the preferred first-level type, then each lower level only
    ''' while the level above has a selected item, passing down the SIDs actually selected rather
    ''' than the preferred ones. A level without a selection empties every level below it. Display
    ''' state is refreshed at the end.
    ''' </summary>
    Private Sub CaricaControlli_Livello1( _
                    ByVal SIDTipoGruppoSupporto1Iniziale As Guid, _
                    ByVal SIDTipoGruppoSupporto2Iniziale As Guid, _
                    ByVal SIDGruppoSupportoIniziale As Guid, _
                    ByVal SIDOperatoreNTIniziale As Byte())

        'Carica gli elementi del controllo
        '-------------------------------------------------------------------------------------------
        SwControlloInCaricamento_inherited = True
        ' The loaders set SelectedIndex themselves; the loading flag set above keeps the
        ' SelectedIndexChanged handlers from starting nested reloads.
        CaricaImageComboBoxTipiGruppoSupporto1(SIDTipoGruppoSupporto1Iniziale)
        ' SelectedItem is Nothing when level 1 ended up empty, or when empty combos are allowed
        ' and the preferred type was not listed. In both cases the lower levels cannot be filtered
        ' and are cleared.
        If ImageComboBoxTipiGruppoSupporto1.SelectedItem IsNot Nothing Then
            ' Passes the SID now selected in level 1, which may differ from the preferred one when
            ' that type was not listed, together with the preferred second-level type.
            CaricaImageComboBoxTipiGruppoSupporto2(SIDTipoGruppoSupporto1Selezionato, SIDTipoGruppoSupporto2Iniziale)
            If ImageComboBoxTipiGruppoSupporto2.SelectedItem IsNot Nothing Then
                CaricaImageComboBoxGruppiSupporto(SIDTipoGruppoSupporto1Selezionato, SIDTipoGruppoSupporto2Selezionato, SIDGruppoSupportoIniziale)
                If ImageComboBoxGruppiSupporto.SelectedItem IsNot Nothing Then
                    CaricaImageComboBoxOperatori(SIDTipoGruppoSupporto1Selezionato, SIDTipoGruppoSupporto2Selezionato, SIDGruppoSupportoSelezionato, SIDOperatoreNTIniziale)
                Else
                    ImageComboBoxOperatori.Items.Clear()
                End If
            Else
                ImageComboBoxGruppiSupporto.Items.Clear()
                ImageComboBoxOperatori.Items.Clear()
            End If
        Else
            ' With no first-level selection, the three dependent combos are emptied so that no
            ' stale items from a previous parent remain.
            ImageComboBoxTipiGruppoSupporto2.Items.Clear()
            ImageComboBoxGruppiSupporto.Items.Clear()
            ImageComboBoxOperatori.Items.Clear()
        End If

        'Controlla la visualizzazione del controllo
        '-------------------------------------------------------------------------------------
        ControllaValorizzazioneControllo()
        ' Runs while the loading flag is still set, so enabling or disabling the combos cannot
        ' trigger the change handlers' reload logic.
        ControllaVisualizzazioneControllo()
        SwControlloInCaricamento_inherited = False
    End Sub
    ''' <summary>
    ''' Cascade starting at level 2 for an already chosen first-level type, called when the user
    ''' changes level 1. The first argument is the parent filter rather than a preferred item, and
    ''' the same rule of clearing levels below an empty selection applies.
    ''' </summary>
    Private Sub CaricaControlli_Livello2( _
                    ByVal SIDTipoGruppoSupporto1Iniziale As Guid, _
                    ByVal SIDTipoGruppoSupporto2Iniziale As Guid, _
                    ByVal SIDGruppoSupportoIniziale As Guid, _
                    ByVal SIDOperatoreNTIniziale As Byte())

        'Carica gli elementi del controllo
        '-------------------------------------------------------------------------------------------
        SwControlloInCaricamento_inherited = True
        CaricaImageComboBoxTipiGruppoSupporto2(SIDTipoGruppoSupporto1Iniziale, SIDTipoGruppoSupporto2Iniziale)
        If ImageComboBoxTipiGruppoSupporto2.SelectedItem IsNot Nothing Then
            CaricaImageComboBoxGruppiSupporto(SIDTipoGruppoSupporto1Selezionato, SIDTipoGruppoSupporto2Selezionato, SIDGruppoSupportoIniziale)
            If ImageComboBoxGruppiSupporto.SelectedItem IsNot Nothing Then
                CaricaImageComboBoxOperatori(SIDTipoGruppoSupporto1Selezionato, SIDTipoGruppoSupporto2Selezionato, SIDGruppoSupportoSelezionato, SIDOperatoreNTIniziale)
            Else
                ImageComboBoxOperatori.Items.Clear()
            End If
        Else
            ImageComboBoxGruppiSupporto.Items.Clear()
            ImageComboBoxOperatori.Items.Clear()
        End If

        'Controlla la visualizzazione del controllo
        '-------------------------------------------------------------------------------------
        ControllaValorizzazioneControllo()
        ControllaVisualizzazioneControllo()
        SwControlloInCaricamento_inherited = False
    End Sub
    ''' <summary>
    ''' Cascade starting at the group level; the first two arguments are the parent filters for the
    ''' group query, and the operator list is filled only if a group ends up selected.
    ''' </summary>
    Private Sub CaricaControlli_Livello3( _
                    ByVal SIDTipoGruppoSupporto1Iniziale As Guid, _
                    ByVal SIDTipoGruppoSupporto2Iniziale As Guid, _
                    ByVal SIDGruppoSupportoIniziale As Guid, _
                    ByVal SIDOperatoreNTIniziale As Byte())

        'Carica gli elementi del controllo
        '-------------------------------------------------------------------------------------------
        SwControlloInCaricamento_inherited = True
        CaricaImageComboBoxGruppiSupporto(SIDTipoGruppoSupporto1Iniziale, SIDTipoGruppoSupporto2Iniziale, SIDGruppoSupportoIniziale)
        If ImageComboBoxGruppiSupporto.SelectedItem IsNot Nothing Then
            CaricaImageComboBoxOperatori(SIDTipoGruppoSupporto1Selezionato, SIDTipoGruppoSupporto2Selezionato, SIDGruppoSupportoSelezionato, SIDOperatoreNTIniziale)
        Else
            ImageComboBoxOperatori.Items.Clear()
        End If

        'Controlla la visualizzazione del controllo
        '-------------------------------------------------------------------------------------
        ControllaValorizzazioneControllo()
        ControllaVisualizzazioneControllo()
        SwControlloInCaricamento_inherited = False
    End Sub
    ''' <summary>
    ''' Reloads only the operator list for the given chain. Unlike the other levels it does not
    ''' check for a selection before loading, because nothing depends on the operator.
    ''' </summary>
    Private Sub CaricaControlli_Livello4(ByVal SIDTipoGruppoSupporto1Iniziale As Guid, ByVal SIDTipoGruppoSupporto2Iniziale As Guid, ByVal SIDGruppoSupportoIniziale As Guid, ByVal SIDOperatoreIniziale As Byte())
        'Carica gli elementi del controllo
        '-------------------------------------------------------------------------------------------
        SwControlloInCaricamento_inherited = True
        CaricaImageComboBoxOperatori(SIDTipoGruppoSupporto1Iniziale, SIDTipoGruppoSupporto2Iniziale, SIDGruppoSupportoIniziale, SIDOperatoreIniziale)

        'Controlla la visualizzazione del controllo
        '-------------------------------------------------------------------------------------
        ControllaValorizzazioneControllo()
        ControllaVisualizzazioneControllo()
        SwControlloInCaricamento_inherited = False
    End Sub
    ''' <summary>
    ''' Fills the first-level combo in two passes over one connection: the GUID_SISTEMA row first,
    ''' then all other types sorted by description. The item counter continues across both passes,
    ''' so the index of the preferred type matches its position in the combo. Each row is added as
    ''' authorized, added marked as not authorized, or skipped. The combo is left untouched if the
    ''' connection cannot be opened.
    ''' </summary>
    Private Sub CaricaImageComboBoxTipiGruppoSupporto1(ByVal SIDTipoGruppoSupporto1DaSelezionare As Guid)
        Dim ConnessioneDB As SqlConnection
        Dim ComandoSql As SqlCommand
        Dim DataReaderDB As SqlDataReader = Nothing
        Dim Istruzioni As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDTipoGruppoSupporto1 As Guid
        Dim DescrizioneTipoGruppoSupporto1 As String = ""
        Dim NoteTipoGruppoSupporto1 As String
        Dim Elemento As ImageControlItem
        Dim IndiceElementoSelezionato As Int32 = -1
        Dim IndiceElementoInserito As Int32 = 0
        Dim SwAlmenoUnElementoUtilizzabile As Boolean = False
        Dim SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto As Boolean = False 'Determina se il gruppo supporto predefinito su oggetto è autorizzato per il tipo problema selezionato

        'Crea la connessione al database
        '------------------------------------------------------------------------------------------------------
        ConnessioneDB = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        ' An open failure skips all reading; the error is reported at the end only when
        ' SwMostraMessaggiErrore_inherited is True, and the combo keeps its previous contents.
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        'Legge dal database
        '------------------------------------------------------------------------------------------------------
        If SwErrore = False Then

            'Azzera l'elemento
            '-----------------------------------------------------------------------------------------------------
            ImageComboBoxTipiGruppoSupporto1.Clear()
            ' Enabled here so the list can be filled and shown; ControllaVisualizzazioneControllo
            ' decides the final enabled state after the cascade.
            ImageComboBoxTipiGruppoSupporto1.Enabled = True

            'Carica gli elementi autorizzati
            '----------------------------------------------------------------------------------------------------------
            Istruzioni = "Select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1,"
            ' With a first problem type, the fourth column is the authorization function evaluated
            ' for each row; without one it is a constant true bit, so every type is listed as
            ' authorized.
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                'Caso con selezione gruppo di supporto specifico da tipo problema
                Select Case TipoSelezioneControllo_internal
                    ' Each mode picks its own database function and its own object-default flag,
                    ' and the two must be picked together. A mode outside these three cases adds
                    ' no function name to the SELECT.
                    Case TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE
                        Istruzioni &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione_inherited.ToString & "',"
                        ' The local copy decides, for each row below, whether matching the
                        ' object's default first-level type counts as authorized.
                        SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal
                    Case TipoAutorizzazioneGruppoSupporto.CHIUSURA
                        Istruzioni &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura_internal
                    Case TipoAutorizzazioneGruppoSupporto.APPROVAZIONE
                        Istruzioni &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione_internal
                End Select
                Istruzioni &= "         '" & SIDTipoProblema1_inherited.ToString & "',"
                Istruzioni &= "         '" & SIDTipoProblema2_inherited.ToString & "',"
                Istruzioni &= "         '" & SIDTipoProblema3_inherited.ToString & "',"
                Istruzioni &= "         SIDTipoGruppoSupporto1,"
                Istruzioni &= "         '" & GUID_NULLO.ToString & "',"
                Istruzioni &= "         '" & GUID_NULLO.ToString & "')"
            Else
                ' Constant true column: keeps the column layout the same, so GetBoolean(3) works
                ' in both branches.
                Istruzioni &= "   cast(1 as bit)"
            End If
            ' Both passes use the same SELECT shape and differ only in the GUID_SISTEMA filter (=
            ' here, <> with ORDER BY in the second pass), which is what keeps that row at the top
            ' of the list.
            Istruzioni &= " from TipiGruppoSupporto1"
            Istruzioni &= " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            ' This pass returns at most the single GUID_SISTEMA row, so it is read with one Read
            ' instead of a loop.
            Istruzioni &= "   and SIDTipoGruppoSupporto1 = '" & GUID_SISTEMA.ToString & "'"
            SwErrore = False
            ComandoSql = New SqlCommand(Istruzioni, ConnessioneDB)
            Try
                DataReaderDB = ComandoSql.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            ' A failed first query skips the second pass entirely and adds a single ACCESSO_NEGATO
            ' item instead (see the Else below).
            If SwErrore = False Then
                With DataReaderDB
                    If .HasRows Then
                        .Read()
                        SIDTipoGruppoSupporto1 = .GetGuid(0)
                        DescrizioneTipoGruppoSupporto1 = .GetString(1).Trim
                        NoteTipoGruppoSupporto1 = .GetString(2).Trim
                        ' A row is authorized if the database function returns true, or if the
                        ' mode's object-default flag is on and the row is the object's default
                        ' type. Example: the function returns false for type D, but the flag is on
                        ' and D is the object default, so D is added with the normal icon.
                        If .GetBoolean(3) = True Or (SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = True And SIDTipoGruppoSupporto1PredefinitoSuOggetto_internal = SIDTipoGruppoSupporto1) Then
                            SwAlmenoUnElementoUtilizzabile = True
                            Elemento = New ImageControlItem() With { _
                                                                            .Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1)), _
                                                                            .Text = DescrizioneTipoGruppoSupporto1, _
                                                                            .Tag = New LanleRix.StoredProcedures.OggettoOperatore350(SIDTipoGruppoSupporto1, _
                                                                                GUID_NULLO, GUID_NULLO, Nothing, DescrizioneTipoGruppoSupporto1, "", "", "", "") _
                                                                            }
                            ' Every added item carries an OggettoOperatore350 tag holding the
                            ' row's SID in the first-level slot and GUID_NULLO or empty values
                            ' elsewhere; SIDTipoGruppoSupporto1Selezionato reads the SID back from
                            ' this tag.
                            ImageComboBoxTipiGruppoSupporto1.AddItem(Elemento)
                            If SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1DaSelezionare Then
                                IndiceElementoSelezionato = IndiceElementoInserito
                            End If
                            ' The counter increases only when an item is actually added, so
                            ' skipped rows do not shift indices. Example: system row at 0, Alfa at
                            ' 1, Beta skipped, Gamma at 2; a preferred Gamma is selected at index
                            ' 2.
                            IndiceElementoInserito += 1
                        ElseIf SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False Or _
                               (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True _
                                And SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1DaSelezionare) Then
                            'Gestisce il caso dove gli elementi anche se non utilizzabili debbono cmq essere visualizzati nella combo box
                            '-----------------------------------------------------------------------------------------------------------------------
                            SwAlmenoUnElementoUtilizzabile = True
                            ' VB's And binds tighter than Or, so this branch runs when
                            ' unauthorized rows are shown and the "only necessary" switch is off,
                            ' or when both are on and this row is the preferred one. The preferred
                            ' item thus stays visible, marked, even when it lost authorization.
                            Elemento = New ImageControlItem() With { _
                                                                            .Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)), _
                                                                            .Text = DescrizioneTipoGruppoSupporto1 & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")", _
                                                                            .Tag = New LanleRix.StoredProcedures.OggettoOperatore350(SIDTipoGruppoSupporto1, _
                                                                                GUID_NULLO, GUID_NULLO, Nothing, DescrizioneTipoGruppoSupporto1, "", "", "", "") _
                                                                            }
                            ImageComboBoxTipiGruppoSupporto1.AddItem(Elemento)
                            If SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1DaSelezionare Then
                                IndiceElementoSelezionato = IndiceElementoInserito
                            End If
                            IndiceElementoInserito += 1
                        End If
                    End If
                    ' The reader has to be closed before the next ExecuteReader on the same
                    ' connection.
                    .Close()
                End With

                'Carica gli altri elementi (GUID <> di GUID_SISTEMA)
                '--------------------------------------------------------------------------------------------------------
                Istruzioni = "Select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1,"
                ' The authorization column is rebuilt with the same mode choice as in the first
                ' pass, so both passes judge rows with the same function and the same
                ' object-default flag.
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    Select Case TipoSelezioneControllo_internal
                        Case TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE
                            Istruzioni &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal
                        Case TipoAutorizzazioneGruppoSupporto.CHIUSURA
                            Istruzioni &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura_internal
                        Case TipoAutorizzazioneGruppoSupporto.APPROVAZIONE
                            Istruzioni &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione_internal
                    End Select
                    Istruzioni &= "         '" & SIDTipoProblema1_inherited.ToString & "',"
                    Istruzioni &= "         '" & SIDTipoProblema2_inherited.ToString & "',"
                    Istruzioni &= "         '" & SIDTipoProblema3_inherited.ToString & "',"
                    Istruzioni &= "         SIDTipoGruppoSupporto1,"
                    Istruzioni &= "         '" & GUID_NULLO.ToString & "',"
                    Istruzioni &= "         '" & GUID_NULLO.ToString & "')"
                Else
                    Istruzioni &= "   cast(1 as bit)"
                End If
                Istruzioni &= " from TipiGruppoSupporto1"
                Istruzioni &= " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
                ' Everything except the system row, in description order, appended after the
                ' system row.
                Istruzioni &= "   and SIDTipoGruppoSupporto1 <> '" & GUID_SISTEMA.ToString & "'"
                Istruzioni &= " order by DescrizioneTipoGruppoSupporto1"
                SwErrore = False
                ComandoSql = New SqlCommand(Istruzioni, ConnessioneDB)
                Try
                    DataReaderDB = ComandoSql.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try
                If SwErrore = False Then
                    With DataReaderDB
                        If .HasRows Then
                            ' Same three-way rule as in the first pass, applied to every row;
                            ' SwAlmenoUnElementoUtilizzabile also becomes True for rows added
                            ' marked as not authorized.
                            Do While .Read()
                                SIDTipoGruppoSupporto1 = .GetGuid(0)
                                DescrizioneTipoGruppoSupporto1 = .GetString(1).Trim
                                NoteTipoGruppoSupporto1 = .GetString(2).Trim
                                If .GetBoolean(3) = True Or (SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = True And SIDTipoGruppoSupporto1PredefinitoSuOggetto_internal = SIDTipoGruppoSupporto1) Then
                                    SwAlmenoUnElementoUtilizzabile = True
                                    Elemento = New ImageControlItem() With { _
                                                                            .Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1)), _
                                                                            .Text = DescrizioneTipoGruppoSupporto1, _
                                                                            .Tag = New LanleRix.StoredProcedures.OggettoOperatore350(SIDTipoGruppoSupporto1, _
                                                                                GUID_NULLO, GUID_NULLO, Nothing, DescrizioneTipoGruppoSupporto1, "", "", "", "") _
                                                                            }
                                    ImageComboBoxTipiGruppoSupporto1.AddItem(Elemento)
                                    If SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1DaSelezionare Then
                                        IndiceElementoSelezionato = IndiceElementoInserito
                                    End If
                                    IndiceElementoInserito += 1
                                ElseIf SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False Or _
                                       (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True _
                                        And SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1DaSelezionare) Then
                                    'Gestisce il caso dove gli elementi anche se non utilizzabili debbono cmq essere visualizzati nella combo box
                                    '-----------------------------------------------------------------------------------------------------------------------
                                    SwAlmenoUnElementoUtilizzabile = True
                                    Elemento = New ImageControlItem() With { _
                                                                            .Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)), _
                                                                            .Text = DescrizioneTipoGruppoSupporto1 & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")", _
                                                                            .Tag = New LanleRix.StoredProcedures.OggettoOperatore350(SIDTipoGruppoSupporto1, _
                                                                                GUID_NULLO, GUID_NULLO, Nothing, DescrizioneTipoGruppoSupporto1, "", "", "", "") _
                                                                            }
                                    ImageComboBoxTipiGruppoSupporto1.AddItem(Elemento)
                                    If SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1DaSelezionare Then
                                        IndiceElementoSelezionato = IndiceElementoInserito
                                    End If
                                    IndiceElementoInserito += 1
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' A failed second query leaves any system row already added and appends an
                    ' ACCESSO_NEGATO item with no tag, selecting index 0. Because SwErrore stays
                    ' True, the error message is shown below and the preferred index is not
                    ' applied.
                    Elemento = New ImageControlItem() With { _
                                                                            .Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)), _
                                                                            .Text = My.Resources.ACCESSO_NEGATO _
                                                                            }
                    ImageComboBoxTipiGruppoSupporto1.AddItem(Elemento)
                    ImageComboBoxTipiGruppoSupporto1.SelectedIndex = 0
                End If
            Else
                ' The first query failed: the combo gets only the ACCESSO_NEGATO item, selected at
                ' index 0, so the level-1 cascade still sees a selected item afterwards.
                Elemento = New ImageControlItem() With { _
                                                                            .Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)), _
                                                                            .Text = My.Resources.ACCESSO_NEGATO _
                                                                            }
                ImageComboBoxTipiGruppoSupporto1.AddItem(Elemento)
                ImageComboBoxTipiGruppoSupporto1.SelectedIndex = 0
            End If

            'Chiude la connessione al database
            '------------------------------------------------------------------------------------------------------
            ConnessioneDB.Close()
        End If

        'Gestisce l'errore
        '-----------------------------------------------------------------------------------------------------------
        If SwErrore = True Then
            ' Error path: the message box is shown only when error messages are enabled; no
            ' selection logic runs.
            If SwMostraMessaggiErrore_inherited = True Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else 'Gestisce l'impostazione dell'ultimo elemento selezionato nel database
            ' At least one item was added, either authorized or marked.
            If SwAlmenoUnElementoUtilizzabile = True Then
                If IndiceElementoSelezionato > -1 Then
                    ImageComboBoxTipiGruppoSupporto1.SelectedIndex = IndiceElementoSelezionato
                Else
                    ' No preferred type was listed. When empty combos are allowed nothing is
                    ' selected and the lower levels are cleared; otherwise the first item is
                    ' taken, which is the system row when that row was added.
                    If SwConsentiComboBoxVuoti_inherited = True Then
                        ImageComboBoxTipiGruppoSupporto1.SelectedIndex = -1
                    Else
                        ImageComboBoxTipiGruppoSupporto1.SelectedIndex = 0
                    End If
                End If
            Else
                ' An empty list warns only when problem types drive authorization. Without a
                ' problem type the constant true bit lists every row, so an empty list just means
                ' no data.
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    ' The shared base flag makes this warning appear once across all levels. Once
                    ' any loader has warned, the other loaders stay silent, and nothing in this
                    ' class resets the flag.
                    If SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = False Then
                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                        If SwMostraMessaggiErrore_inherited = True Then
                            MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_gruppo_di_supporto_di_primo_livello_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills the second-level combo for the given first-level type using the same two-pass,
    ''' three-way scheme as level 1: the system row first, then the rest by description. Every
    ''' item's tag carries the parent first-level SID, so the second-level item alone gives both
    ''' SIDs.
    ''' </summary>
    Private Sub CaricaImageComboBoxTipiGruppoSupporto2(ByVal SIDTipoGruppoSupporto1DaSelezionare As Guid, ByVal SIDTipoGruppoSupporto2DaSelezionare As Guid)
        Dim ConnessioneDB As SqlConnection
        Dim ComandoSql As SqlCommand
        Dim DataReaderDB As SqlDataReader = Nothing
        Dim Istruzioni As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDTipoGruppoSupporto2 As Guid
        Dim DescrizioneTipoGruppoSupporto2 As String = ""
        Dim NoteTipoGruppoSupporto2 As String
        Dim SwAlmenoUnElementoUtilizzabile As Boolean = False
        Dim SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto As Boolean = False
        Dim Elemento As ImageControlItem
        Dim IndiceElementoSelezionato As Int32 = -1
        Dim IndiceElementoInserito As Int32 = 0

        'Crea la connessione al database
        '------------------------------------------------------------------------------------------------------
        ConnessioneDB = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        'Legge dal database
        '------------------------------------------------------------------------------------------------------
        If SwErrore = False Then

            'Azzera l'elemento
            '-----------------------------------------------------------------------------------------------------
            ImageComboBoxTipiGruppoSupporto2.Clear()
            ImageComboBoxTipiGruppoSupporto2.Enabled = True

            'Carica gli elementi autorizzati
            '----------------------------------------------------------------------------------------------------------
            Istruzioni = "Select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2,"
            ' The authorization function receives the row's own first- and second-level SIDs and
            ' GUID_NULLO for the group, so authorization is judged at second-level granularity.
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                'Caso con selezione gruppo di supporto specifico da tipo problema
                Select Case TipoSelezioneControllo_internal
                    Case TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE
                        Istruzioni &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal
                    Case TipoAutorizzazioneGruppoSupporto.CHIUSURA
                        Istruzioni &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura_internal
                    Case TipoAutorizzazioneGruppoSupporto.APPROVAZIONE
                        Istruzioni &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione_internal
                End Select
                Istruzioni &= "         '" & SIDTipoProblema1_inherited.ToString & "',"
                Istruzioni &= "         '" & SIDTipoProblema2_inherited.ToString & "',"
                Istruzioni &= "         '" & SIDTipoProblema3_inherited.ToString & "',"
                Istruzioni &= "         SIDTipoGruppoSupporto1,"
                Istruzioni &= "         SIDTipoGruppoSupporto2,"
                Istruzioni &= "         '" & GUID_NULLO.ToString & "')"
            Else
                Istruzioni &= "   cast(1 as bit)"
            End If
            Istruzioni &= " from TipiGruppoSupporto2"
            Istruzioni &= " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            ' Rows are restricted to children of the given first-level type; passing GUID_NULLO
            ' therefore usually yields an empty list.
            Istruzioni &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1DaSelezionare.ToString & "'"
            Istruzioni &= "   and SIDTipoGruppoSupporto2 = '" & GUID_SISTEMA.ToString & "'"
            SwErrore = False
            ComandoSql = New SqlCommand(Istruzioni, ConnessioneDB)
            Try
                DataReaderDB = ComandoSql.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            If SwErrore = False Then
                With DataReaderDB
                    If .HasRows Then
                        .Read()
                        SIDTipoGruppoSupporto2 = .GetGuid(0)
                        DescrizioneTipoGruppoSupporto2 = .GetString(1).Trim
                        NoteTipoGruppoSupporto2 = .GetString(2).Trim
                        ' Here the row is compared with the object's default second-level type,
                        ' not the first-level one, so the object default can rescue a second-level
                        ' row independently of level 1.
                        If .GetBoolean(3) = True Or (SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = True _
                                                     And SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2PredefinitoSuOggetto_internal) Then
                            SwAlmenoUnElementoUtilizzabile = True
                            ' The tag stores the parent first-level SID taken from the argument,
                            ' so the first-level and second-level slots are both filled from this
                            ' item.
                            Elemento = New ImageControlItem() With { _
                                                                                            .Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO2), _
                                                                                            .Text = DescrizioneTipoGruppoSupporto2, _
                                                                                            .Tag = New LanleRix.StoredProcedures.OggettoOperatore350(SIDTipoGruppoSupporto1DaSelezionare, _
                                                                                                SIDTipoGruppoSupporto2, GUID_NULLO, Nothing, "", DescrizioneTipoGruppoSupporto2, "", "", "") _
                                                                                            }
                            ImageComboBoxTipiGruppoSupporto2.AddItem(Elemento)
                            If SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2DaSelezionare Then
                                IndiceElementoSelezionato = IndiceElementoInserito
                            End If
                            IndiceElementoInserito += 1
                        ElseIf SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False Or _
                               (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True _
                                And SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2DaSelezionare) Then
                            'Gestisce il caso dove gli elementi anche se non utilizzabili debbono cmq essere visualizzati nella combo box
                            '-----------------------------------------------------------------------------------------------------------------------
                            SwAlmenoUnElementoUtilizzabile = True
                            Elemento = New ImageControlItem() With { _
                                                                                            .Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO), _
                                                                                            .Text = DescrizioneTipoGruppoSupporto2 & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")", _
                                                                                            .Tag = New LanleRix.StoredProcedures.OggettoOperatore350(SIDTipoGruppoSupporto1DaSelezionare, _
                                                                                                SIDTipoGruppoSupporto2, GUID_NULLO, Nothing, "", DescrizioneTipoGruppoSupporto2, "", "", "") _
                                                                                            }
                            ImageComboBoxTipiGruppoSupporto2.AddItem(Elemento)
                            If SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2DaSelezionare Then
                                IndiceElementoSelezionato = IndiceElementoInserito
                            End If
                            IndiceElementoInserito += 1
                        End If
                    End If
                    .Close()
                End With

                'Carica gli altri elementi (GUID <> di GUID_SISTEMA)
                '--------------------------------------------------------------------------------------------------------
                Istruzioni = "Select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2,"
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    Select Case TipoSelezioneControllo_internal
                        Case TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE
                            Istruzioni &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal
                        Case TipoAutorizzazioneGruppoSupporto.CHIUSURA
                            Istruzioni &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura_internal
                        Case TipoAutorizzazioneGruppoSupporto.APPROVAZIONE
                            Istruzioni &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione_internal
                    End Select
                    Istruzioni &= "         '" & SIDTipoProblema1_inherited.ToString & "',"
                    Istruzioni &= "         '" & SIDTipoProblema2_inherited.ToString & "',"
                    Istruzioni &= "         '" & SIDTipoProblema3_inherited.ToString & "',"
                    Istruzioni &= "         SIDTipoGruppoSupporto1,"
                    Istruzioni &= "         SIDTipoGruppoSupporto2,"
                    Istruzioni &= "         '" & GUID_NULLO.ToString & "')"
                Else
                    Istruzioni &= "   cast(1 as bit)"
                End If
                Istruzioni &= " from TipiGruppoSupporto2"
                Istruzioni &= " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
                Istruzioni &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1DaSelezionare.ToString & "'"
                ' Second pass: the remaining types under the same parent, sorted by description,
                ' appended after the system row.
                Istruzioni &= "   and SIDTipoGruppoSupporto2 <> '" & GUID_SISTEMA.ToString & "'"
                Istruzioni &= "  order by DescrizioneTipoGruppoSupporto2"
                SwErrore = False
                ComandoSql = New SqlCommand(Istruzioni, ConnessioneDB)
                Try
                    DataReaderDB = ComandoSql.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try
                If SwErrore = False Then
                    With DataReaderDB
                        If .HasRows Then
                            Do While .Read()
                                SIDTipoGruppoSupporto2 = .GetGuid(0)
                                DescrizioneTipoGruppoSupporto2 = .GetString(1).Trim
                                NoteTipoGruppoSupporto2 = .GetString(2).Trim
                                If .GetBoolean(3) = True Or (SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = True _
                                                            And SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2PredefinitoSuOggetto_internal) Then
                                    SwAlmenoUnElementoUtilizzabile = True
                                    Elemento = New ImageControlItem() With { _
                                                                                            .Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO2), _
                                                                                            .Text = DescrizioneTipoGruppoSupporto2, _
                                                                                            .Tag = New LanleRix.StoredProcedures.OggettoOperatore350(SIDTipoGruppoSupporto1DaSelezionare, _
                                                                                                SIDTipoGruppoSupporto2, GUID_NULLO, Nothing, "", DescrizioneTipoGruppoSupporto2, "", "", "") _
                                                                                            }
                                    ImageComboBoxTipiGruppoSupporto2.AddItem(Elemento)
                                    If SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2DaSelezionare Then
                                        IndiceElementoSelezionato = IndiceElementoInserito
                                    End If
                                    IndiceElementoInserito += 1
                                ElseIf SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False Or _
                                       (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True _
                                        And SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2DaSelezionare) Then
                                    'Gestisce il caso dove gli elementi anche se non utilizzabili debbono cmq essere visualizzati nella combo box
                                    '-----------------------------------------------------------------------------------------------------------------------
                                    SwAlmenoUnElementoUtilizzabile = True
                                    Elemento = New ImageControlItem() With { _
                                                                                            .Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO), _
                                                                                            .Text = DescrizioneTipoGruppoSupporto2 & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")", _
                                                                                            .Tag = New LanleRix.StoredProcedures.OggettoOperatore350(SIDTipoGruppoSupporto1DaSelezionare, _
                                                                                                SIDTipoGruppoSupporto2, GUID_NULLO, Nothing, "", DescrizioneTipoGruppoSupporto2, "", "", "") _
                                                                                            }
                                    ImageComboBoxTipiGruppoSupporto2.AddItem(Elemento)
                                    If SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2DaSelezionare Then
                                        IndiceElementoSelezionato = IndiceElementoInserito
                                    End If
                                    IndiceElementoInserito += 1
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' Same fallback as level 1 on a failed second query: an untagged
                    ' ACCESSO_NEGATO item selected at index 0, with the error then reported below
                    ' if messages are enabled.
                    Elemento = New ImageControlItem() With { _
                                                                                            .Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)), _
                                                                                            .Text = My.Resources.ACCESSO_NEGATO _
                                                                                            }
                    ImageComboBoxTipiGruppoSupporto2.AddItem(Elemento)
                    ImageComboBoxTipiGruppoSupporto2.SelectedIndex = 0
                End If
            Else
                Elemento = New ImageControlItem() With { _
                                                                                            .Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)), _
                                                                                            .Text = My.Resources.ACCESSO_NEGATO _
                                                                                            }
                ImageComboBoxTipiGruppoSupporto2.AddItem(Elemento)
                ImageComboBoxTipiGruppoSupporto2.SelectedIndex = 0
            End If

            'Chiude la connessione al database
            '------------------------------------------------------------------------------------------------------
            ConnessioneDB.Close()
        End If

        'Gestisce l'errore
        '-----------------------------------------------------------------------------------------------------------
        If SwErrore = True Then
            If SwMostraMessaggiErrore_inherited = True Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else 'Gestisce l'impostazione dell'ultimo elemento selezionato nel database
            ' Same selection rule as level 1: the preferred index if found, else none when empty
            ' combos are allowed, else index 0.
            If SwAlmenoUnElementoUtilizzabile = True Then
                If IndiceElementoSelezionato > -1 Then
                    ImageComboBoxTipiGruppoSupporto2.SelectedIndex = IndiceElementoSelezionato
                Else
                    If SwConsentiComboBoxVuoti_inherited = True Then
                        ImageComboBoxTipiGruppoSupporto2.SelectedIndex = -1
                    Else
                        ImageComboBoxTipiGruppoSupporto2.SelectedIndex = 0
                    End If
                End If
            Else
                ' The second-level warning shares the base once-only flag with the other levels,
                ' so it is suppressed if a higher level already warned.
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    If SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = False Then
                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                        If SwMostraMessaggiErrore_inherited = True Then
                            MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_gruppo_di_supporto_di_secondo_livello_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills the support group combo for the given first- and second-level types, again with the
    ''' GUID_SISTEMA row first and the others by description. Each item's tag holds the full
    ''' three-level chain, which is what SIDGruppoSupportoSelezionato and the operator loader rely
    ''' on.
    ''' </summary>
    Private Sub CaricaImageComboBoxGruppiSupporto(ByVal SIDTipoGruppoSupporto1DaSelezionare As Guid, ByVal SIDTipoGruppoSupporto2DaSelezionare As Guid, ByVal SIDGruppoSupportoDaSelezionare As Guid)
        Dim ConnessioneDB As SqlConnection
        Dim ComandoSql As SqlCommand
        Dim DataReaderDB As SqlDataReader = Nothing
        Dim Istruzioni As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDGruppoSupporto As Guid
        Dim DescrizioneGruppoSupporto As String = ""
        Dim NoteGruppoSupporto As String
        Dim SwAlmenoUnElementoUtilizzabile As Boolean = False
        Dim SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto As Boolean = False
        Dim Elemento As ImageControlItem
        Dim IndiceElementoSelezionato As Int32 = -1
        Dim IndiceElementoInserito As Int32 = 0

        'Crea la connessione al database
        '------------------------------------------------------------------------------------------------------
        ConnessioneDB = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        'Legge dal database
        '------------------------------------------------------------------------------------------------------
        If SwErrore = False Then

            'Azzera l'elemento
            '-----------------------------------------------------------------------------------------------------
            ImageComboBoxGruppiSupporto.Clear()
            ImageComboBoxGruppiSupporto.Enabled = True

            'Carica gli elementi autorizzati
            '----------------------------------------------------------------------------------------------------------
            Istruzioni = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto,"
            ' At group level the function receives the row's own first-level, second-level and
            ' group SIDs, so the full chain is judged.
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                'Caso con selezione gruppo di supporto specifico da tipo problema
                Select Case TipoSelezioneControllo_internal
                    Case TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE
                        Istruzioni &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal
                    Case TipoAutorizzazioneGruppoSupporto.CHIUSURA
                        Istruzioni &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura_internal
                    Case TipoAutorizzazioneGruppoSupporto.APPROVAZIONE
                        Istruzioni &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione_internal
                End Select
                Istruzioni &= "         '" & SIDTipoProblema1_inherited.ToString & "',"
                Istruzioni &= "         '" & SIDTipoProblema2_inherited.ToString & "',"
                Istruzioni &= "         '" & SIDTipoProblema3_inherited.ToString & "',"
                Istruzioni &= "         SIDTipoGruppoSupporto1,"
                Istruzioni &= "         SIDTipoGruppoSupporto2,"
                Istruzioni &= "         SIDGruppoSupporto)"
            Else
                Istruzioni &= "   cast(1 as bit)"
            End If
            Istruzioni &= " from GruppiSupporto"
            Istruzioni &= " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            Istruzioni &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1DaSelezionare.ToString & "'"
            Istruzioni &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2DaSelezionare.ToString & "'"
            ' First pass: only the system group under the given pair of types.
            Istruzioni &= "   and SIDGruppoSupporto = '" & GUID_SISTEMA.ToString & "'"
            SwErrore = False
            ComandoSql = New SqlCommand(Istruzioni, ConnessioneDB)

            Try
                DataReaderDB = ComandoSql.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            'Carica gli elementi autorizzati
            '----------------------------------------------------------------------------------------------------------
            If SwErrore = False Then
                With DataReaderDB
                    If .HasRows Then
                        .Read()
                        SIDGruppoSupporto = .GetGuid(0)
                        DescrizioneGruppoSupporto = .GetString(1).Trim
                        NoteGruppoSupporto = .GetString(2).Trim
                        ' Compared against the object's default group; when the mode's
                        ' object-default flag is on, that group is listed as authorized even if
                        ' the function rejects it.
                        If .GetBoolean(3) = True Or (SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = True _
                                                     And SIDGruppoSupporto = SIDGruppoSupportoPredefinitoSuOggetto_internal) Then
                            SwAlmenoUnElementoUtilizzabile = True
                            ' The tag copies both parent SIDs from the arguments and the group SID
                            ' from the row, with the group description in its own slot.
                            Elemento = New ImageControlItem() With { _
                                                                                            .Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO), _
                                                                                            .Text = DescrizioneGruppoSupporto, _
                                                                                            .Tag = New LanleRix.StoredProcedures.OggettoOperatore350(SIDTipoGruppoSupporto1DaSelezionare, SIDTipoGruppoSupporto2DaSelezionare, _
                                                                                                SIDGruppoSupporto, Nothing, "", "", DescrizioneGruppoSupporto, "", "") _
                                                                                            }
                            ImageComboBoxGruppiSupporto.AddItem(Elemento)
                            If SIDGruppoSupporto = SIDGruppoSupportoDaSelezionare Then
                                IndiceElementoSelezionato = IndiceElementoInserito
                            End If
                            IndiceElementoInserito += 1
                        ElseIf SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False Or _
                               (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True _
                                And SIDGruppoSupporto = SIDGruppoSupportoDaSelezionare) Then
                            'Gestisce il caso dove gli elementi anche se non utilizzabili debbono cmq essere visualizzati nella combo box
                            '-----------------------------------------------------------------------------------------------------------------------
                            SwAlmenoUnElementoUtilizzabile = True
                            Elemento = New ImageControlItem() With { _
                                                                                            .Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO_VIETATO), _
                                                                                            .Text = DescrizioneGruppoSupporto & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")", _
                                                                                            .Tag = New LanleRix.StoredProcedures.OggettoOperatore350(SIDTipoGruppoSupporto1DaSelezionare, SIDTipoGruppoSupporto2DaSelezionare, _
                                                                                                SIDGruppoSupporto, Nothing, "", "", DescrizioneGruppoSupporto, "", "") _
                                                                                            }
                            ImageComboBoxGruppiSupporto.AddItem(Elemento)
                            If SIDGruppoSupporto = SIDGruppoSupportoDaSelezionare Then
                                IndiceElementoSelezionato = IndiceElementoInserito
                            End If
                            IndiceElementoInserito += 1
                        End If
                    End If
                    .Close()
                End With

                'Carica gli altri elementi (GUID <> di GUID_SISTEMA)
                '--------------------------------------------------------------------------------------------------------
                Istruzioni = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto,"
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    Select Case TipoSelezioneControllo_internal
                        Case TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE
                            Istruzioni &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal
                        Case TipoAutorizzazioneGruppoSupporto.CHIUSURA
                            Istruzioni &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura_internal
                        Case TipoAutorizzazioneGruppoSupporto.APPROVAZIONE
                            Istruzioni &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione_internal
                    End Select
                    Istruzioni &= "         '" & SIDTipoProblema1_inherited.ToString & "',"
                    Istruzioni &= "         '" & SIDTipoProblema2_inherited.ToString & "',"
                    Istruzioni &= "         '" & SIDTipoProblema3_inherited.ToString & "',"
                    Istruzioni &= "         SIDTipoGruppoSupporto1,"
                    Istruzioni &= "         SIDTipoGruppoSupporto2,"
                    Istruzioni &= "         SIDGruppoSupporto)"
                Else
                    Istruzioni &= "   cast(1 as bit)"
                End If
                Istruzioni &= " from GruppiSupporto"
                Istruzioni &= " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
                Istruzioni &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1DaSelezionare.ToString & "'"
                Istruzioni &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2DaSelezionare.ToString & "'"
                ' Second pass: all non-system groups under the same pair of types, sorted by
                ' description.
                Istruzioni &= "   and SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"
                Istruzioni &= "  order by DescrizioneGruppoSupporto"
                SwErrore = False
                ComandoSql = New SqlCommand(Istruzioni, ConnessioneDB)

                Try
                    DataReaderDB = ComandoSql.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                'Carica gli elementi autorizzati
                '----------------------------------------------------------------------------------------------------------
                If SwErrore = False Then
                    With DataReaderDB
                        If .HasRows Then
                            Do While .Read()
                                SIDGruppoSupporto = .GetGuid(0)
                                DescrizioneGruppoSupporto = .GetString(1).Trim
                                NoteGruppoSupporto = .GetString(2).Trim
                                If .GetBoolean(3) = True Or (SwAutorizzazionePerGruppoSupportoPredefinitoSuOggetto = True _
                                                             And SIDGruppoSupporto = SIDGruppoSupportoPredefinitoSuOggetto_internal) Then
                                    SwAlmenoUnElementoUtilizzabile = True
                                    Elemento = New ImageControlItem() With { _
                                                                                                    .Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO), _
                                                                                                    .Text = DescrizioneGruppoSupporto, _
                                                                                                    .Tag = New LanleRix.StoredProcedures.OggettoOperatore350(SIDTipoGruppoSupporto1DaSelezionare, SIDTipoGruppoSupporto2DaSelezionare, _
                                                                                                        SIDGruppoSupporto, Nothing, "", "", DescrizioneGruppoSupporto, "", "") _
                                                                                                    }
                                    ImageComboBoxGruppiSupporto.AddItem(Elemento)
                                    If SIDGruppoSupporto = SIDGruppoSupportoDaSelezionare Then
                                        IndiceElementoSelezionato = IndiceElementoInserito
                                    End If
                                    IndiceElementoInserito += 1
                                ElseIf SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False Or _
                                       (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True _
                                        And SIDGruppoSupporto = SIDGruppoSupportoDaSelezionare) Then
                                    'Gestisce il caso dove gli elementi anche se non utilizzabili debbono cmq essere visualizzati nella combo box
                                    '-----------------------------------------------------------------------------------------------------------------------
                                    SwAlmenoUnElementoUtilizzabile = True
                                    Elemento = New ImageControlItem() With { _
                                                                                                    .Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO_VIETATO), _
                                                                                                    .Text = DescrizioneGruppoSupporto & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")", _
                                                                                                    .Tag = New LanleRix.StoredProcedures.OggettoOperatore350(SIDTipoGruppoSupporto1DaSelezionare, SIDTipoGruppoSupporto2DaSelezionare, _
                                                                                                        SIDGruppoSupporto, Nothing, "", "", DescrizioneGruppoSupporto, "", "") _
                                                                                                    }
                                    ImageComboBoxGruppiSupporto.AddItem(Elemento)
                                    If SIDGruppoSupporto = SIDGruppoSupportoDaSelezionare Then
                                        IndiceElementoSelezionato = IndiceElementoInserito
                                    End If
                                    IndiceElementoInserito += 1
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' A failed second query appends an untagged ACCESSO_NEGATO item and selects
                    ' it, and the error is shown afterwards if messages are enabled.
                    Elemento = New ImageControlItem() With { _
                                                                                                    .Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO_VIETATO)), _
                                                                                                    .Text = My.Resources.ACCESSO_NEGATO _
                                                                                                    }
                    ImageComboBoxGruppiSupporto.AddItem(Elemento)
                    ImageComboBoxGruppiSupporto.SelectedIndex = 0
                End If
            Else
                Elemento = New ImageControlItem() With { _
                                                                                                    .Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO_VIETATO)), _
                                                                                                    .Text = My.Resources.ACCESSO_NEGATO _
                                                                                                    }
                ImageComboBoxGruppiSupporto.AddItem(Elemento)
                ImageComboBoxGruppiSupporto.SelectedIndex = 0
            End If

            'Chiude la connessione al database
            '------------------------------------------------------------------------------------------------------
            ConnessioneDB.Close()
        End If

        'Gestisce l'errore
        '-----------------------------------------------------------------------------------------------------------
        If SwErrore = True Then
            If SwMostraMessaggiErrore_inherited = True Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else 'Gestisce l'impostazione dell'ultimo elemento selezionato nel database
            ' The same selection rule as the upper levels. When nothing is selected, the cascade
            ' clears the operator list instead of loading it.
            If SwAlmenoUnElementoUtilizzabile = True Then
                If IndiceElementoSelezionato > -1 Then
                    ImageComboBoxGruppiSupporto.SelectedIndex = IndiceElementoSelezionato
                Else
                    If SwConsentiComboBoxVuoti_inherited = True Then
                        ImageComboBoxGruppiSupporto.SelectedIndex = -1
                    Else
                        ImageComboBoxGruppiSupporto.SelectedIndex = 0
                    End If
                End If
            Else
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    If SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = False Then
                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                        If SwMostraMessaggiErrore_inherited = True Then
                            MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_gruppi_di_supporto_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills the operator combo with every operator linked to the given group chain, sorted by
    ''' description. No authorization check applies at this level, so every returned row is added.
    ''' The preferred operator is matched by comparing the string forms of the binary SIDs.
    ''' </summary>
    Private Sub CaricaImageComboBoxOperatori( _
                ByVal SIDTipoGruppoSupporto1DaSelezionare As Guid, _
                ByVal SIDTipoGruppoSupporto2DaSelezionare As Guid, _
                ByVal SIDGruppoSupportoDaSelezionare As Guid, _
                ByVal SIDOperatoreNTDaSelezionare As Byte())
        Dim ConnessioneDB As SqlConnection
        Dim ComandoSql As SqlCommand
        Dim DataReaderDB As SqlDataReader = Nothing
        Dim Istruzioni As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDOperatoreNT() As Byte
        Dim NomeLoginOperatoreNT As String
        Dim DescrizioneOperatore As String = ""
        Dim Elemento As ImageControlItem
        Dim IndiceElementoSelezionato As Int32 = -1
        Dim IndiceElementoInserito As Int32 = 0
        Dim CampoCorrente As Int32
        Dim SwAlmenoUnElementoInserito As Boolean = False

        'Crea la connessione al database
        '------------------------------------------------------------------------------------------------------
        ConnessioneDB = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        'Legge dal database
        '------------------------------------------------------------------------------------------------------
        If SwErrore = False Then

            'Azzera l'elemento
            '-----------------------------------------------------------------------------------------------------
            ImageComboBoxOperatori.Clear()
            ' Enabled for filling; the final state is set by ControllaVisualizzazioneControllo.
            ImageComboBoxOperatori.Enabled = True

            'Carica gli elementi autorizzati nella tabella del database GruppiSupportoOperatori
            '----------------------------------------------------------------------------------------------------------
            Istruzioni = "Select SIDOperatoreNT, suser_sname(SIDOperatoreNT), DescrizioneOperatore"
            ' suser_sname in the SELECT above is the SQL Server function that turns a binary SID
            ' into a login name; it returns NULL when the SID matches no login, which is handled
            ' when the rows are read.
            Istruzioni &= " from GruppiSupportoOperatori"
            Istruzioni &= " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            Istruzioni &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1DaSelezionare.ToString & "'"
            Istruzioni &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2DaSelezionare.ToString & "'"
            Istruzioni &= "   and SIDGruppoSupporto = '" & SIDGruppoSupportoDaSelezionare.ToString & "'"
            Istruzioni &= " order by DescrizioneOperatore"
            SwErrore = False
            ComandoSql = New SqlCommand(Istruzioni, ConnessioneDB)
            Try
                DataReaderDB = ComandoSql.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            If SwErrore = False Then
                With DataReaderDB
                    If .HasRows Then
                        ' Set once from HasRows, because every row is added; a chain with no
                        ' linked operators leaves it False and leads to the warning branch below.
                        SwAlmenoUnElementoInserito = True
                        Do While .Read()
                            CampoCorrente = 0
                            ' The SID column comes back as varbinary, so it is read with GetValue
                            ' and cast to a byte array rather than with a typed getter.
                            SIDOperatoreNT = CType(.GetValue(CampoCorrente), Byte())
                            CampoCorrente += 1
                            ' GetString throws when suser_sname returned NULL; the fixed
                            ' placeholder then stands in for the login so the item text can still
                            ' be built.
                            Try
                                NomeLoginOperatoreNT = .GetString(CampoCorrente)
                            Catch ex As Exception
                                ' The placeholder only appears in the item text and tag. The SID
                                ' read above is still what identifies and selects the operator.
                                NomeLoginOperatoreNT = "---\----"
                            End Try
                            CampoCorrente += 1
                            DescrizioneOperatore = .GetString(CampoCorrente).Trim
                            Elemento = New ImageControlItem() With {.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO), _
                                                                        .Text = DescrizioneOperatore & " (" & NomeLoginOperatoreNT & ")", _
                                                                        .Tag = New LanleRix.StoredProcedures.OggettoOperatore350(SIDTipoGruppoSupporto1DaSelezionare, SIDTipoGruppoSupporto2DaSelezionare, SIDGruppoSupportoDaSelezionare, SIDOperatoreNT, "", "", "", NomeLoginOperatoreNT, DescrizioneOperatore)}
                            ImageComboBoxOperatori.AddItem(Elemento)
                            ' Byte arrays cannot be compared with =, so both sides are turned into
                            ' strings by ModuliComuni_inherited.BinaryToString first. With Nothing
                            ' as the preferred SID, a match depends on how that helper handles
                            ' Nothing.
                            If ModuliComuni_inherited.BinaryToString(SIDOperatoreNT) = ModuliComuni_inherited.BinaryToString(SIDOperatoreNTDaSelezionare) Then
                                IndiceElementoSelezionato = IndiceElementoInserito
                            End If
                            IndiceElementoInserito += 1
                        Loop
                    End If
                    .Close()
                End With
            Else
                ' Query failure: a single untagged ACCESSO_NEGATO item with the forbidden-operator
                ' icon is added and selected, and the error message follows if enabled.
                Elemento = New ImageControlItem() With {.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_OPERATORE_VIETATO)), _
                                                                        .Text = My.Resources.ACCESSO_NEGATO}
                ImageComboBoxOperatori.AddItem(Elemento)
                ImageComboBoxOperatori.SelectedIndex = 0
            End If

            'Chiude la connessione al database
            '------------------------------------------------------------------------------------------------------
            ConnessioneDB.Close()
        End If

        'Gestisce l'errore
        '-----------------------------------------------------------------------------------------------------------
        If SwErrore = True Then
            If SwMostraMessaggiErrore_inherited = True Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else 'Gestisce l'impostazione dell'ultimo elemento selezionato nel database
            ' Same selection rule as the other levels: the preferred operator if listed, else none
            ' when empty combos are allowed, else the first operator.
            If SwAlmenoUnElementoInserito = True Then
                If IndiceElementoSelezionato > -1 Then
                    ImageComboBoxOperatori.SelectedIndex = IndiceElementoSelezionato
                Else
                    If SwConsentiComboBoxVuoti_inherited = True Then
                        ImageComboBoxOperatori.SelectedIndex = -1
                    Else
                        ImageComboBoxOperatori.SelectedIndex = 0
                    End If
                End If
            Else
                ' An empty operator list reuses the "no usable support groups" message, and shares
                ' the base once-only flag with the other levels.
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    If SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = False Then
                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                        If SwMostraMessaggiErrore_inherited = True Then
                            MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_gruppi_di_supporto_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads the call's problem types, current support chain, object type and object SID into the
    ''' fields. Three equivalent queries are prepared; the second runs only if executing the first
    ''' throws, and the third only if the second throws. An empty result does not trigger a
    ''' fallback. Afterwards it requests the authorization flags and object defaults for the values
    ''' read.
    ''' </summary>
    Private Sub CaricaDatiChiamata()
        'Legge il tipo problema e il tipo di gruppo di supporto nella chiamata
        '---------------------------------------------------------------------------------------
        Dim ConnessioneDB As SqlConnection
        Dim ComandoSql As SqlCommand
        Dim DataReaderDB As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim Istruzioni As String = ""
        Dim IstruzioniTicketsAssegnati As String = ""
        Dim IstruzioniTicketsAssegnatiALei As String = ""

        'Crea la connessione al database
        '------------------------------------------------------------------------------------------------------
        ConnessioneDB = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try
        If SwErrore = False Then

            'Legge il tipo problema della chiamata dallo storico chiamate
            '---------------------------------------------------------------------------------------------------
            Istruzioni = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            ' The selected columns follow a fixed order: problem types at 0-2, chain at 3-5,
            ' object type at 6, object SID at 7. All three queries must keep this order because
            ' the reader is consumed by position.
            Istruzioni &= "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
            Istruzioni &= "   TipoOggetto, SIDOggetto"
            Istruzioni &= " from StoricoChiamate"
            Istruzioni &= " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            Istruzioni &= "   and SIDTipoChiamata = '" & SIDTipoChiamata_inherited.ToString & "'"
            Istruzioni &= "   and AnnoRiferimento = " & AnnoRiferimento_inherited.ToString
            Istruzioni &= "   and NumeroChiamata = " & NumeroChiamata_inherited.ToString

            'Legge il tipo problema della chiamata dalla tabella dei ticket assegnati al gruppo di supporto
            '---------------------------------------------------------------------------------------------------
            IstruzioniTicketsAssegnati = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            IstruzioniTicketsAssegnati &= "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
            IstruzioniTicketsAssegnati &= "   TipoOggetto, SIDOggetto"
            ' Same columns and keys as the StoricoChiamate query, read from the view of tickets
            ' assigned to the user's groups.
            IstruzioniTicketsAssegnati &= " from VWListOfTicketsAssignedToMyGroups"
            IstruzioniTicketsAssegnati &= " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            IstruzioniTicketsAssegnati &= "   and SIDTipoChiamata = '" & SIDTipoChiamata_inherited.ToString & "'"
            IstruzioniTicketsAssegnati &= "   and AnnoRiferimento = " & AnnoRiferimento_inherited.ToString
            IstruzioniTicketsAssegnati &= "   and NumeroChiamata = " & NumeroChiamata_inherited.ToString

            'Legge il tipo problema della chiamata dalla tabella dei ticket assegnati a se stesso
            '---------------------------------------------------------------------------------------------------
            IstruzioniTicketsAssegnatiALei = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            IstruzioniTicketsAssegnatiALei &= "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
            IstruzioniTicketsAssegnatiALei &= "   TipoOggetto, SIDOggetto"
            ' Last fallback: the same columns from the view of tickets assigned to the current
            ' user.
            IstruzioniTicketsAssegnatiALei &= " from VWListOfTicketsAssignedToMe"
            IstruzioniTicketsAssegnatiALei &= " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            IstruzioniTicketsAssegnatiALei &= "   and SIDTipoChiamata = '" & SIDTipoChiamata_inherited.ToString & "'"
            IstruzioniTicketsAssegnatiALei &= "   and AnnoRiferimento = " & AnnoRiferimento_inherited.ToString
            IstruzioniTicketsAssegnatiALei &= "   and NumeroChiamata = " & NumeroChiamata_inherited.ToString

            ' Reset so that SwErrore reflects only the outcome of the queries, not the successful
            ' connection open.
            SwErrore = False
            ComandoSql = New SqlCommand(Istruzioni, ConnessioneDB)
            Try
                DataReaderDB = ComandoSql.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            ' Fallback happens only when the command throws; a query that runs but returns no rows
            ' is accepted as it is.
            If SwErrore = True Then
                SwErrore = False
                ComandoSql = New SqlCommand(IstruzioniTicketsAssegnati, ConnessioneDB)
                Try
                    DataReaderDB = ComandoSql.ExecuteReader()

                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                'Se ticket non trovato nella tabella dei ticket assegnati --> Lo cerca nella tabella dei ticket assegnati a se stesso
                '----------------------------------------------------------------------------------------------------------------------------
                If SwErrore = True Then
                    ' Second fallback: reached only when the group-assignment view also threw. Its
                    ' error, if any, becomes the message shown at the end.
                    SwErrore = False
                    ComandoSql = New SqlCommand(IstruzioniTicketsAssegnatiALei, ConnessioneDB)
                    Try
                        DataReaderDB = ComandoSql.ExecuteReader()

                    Catch ex As Exception
                        SwErrore = True
                        MessaggioErrore = ex.Message
                    End Try
                End If

            End If

            ' Whichever query succeeded last left its reader in DataReaderDB; all three have the
            ' same column layout, so the reading code is shared.
            If SwErrore = False Then
                With DataReaderDB
                    ' No row: the problem type, initial chain and object fields keep their earlier
                    ' values, but the lookups below still run with them.
                    If .HasRows = True Then
                        .Read()
                        SIDTipoProblema1_inherited = .GetGuid(0)
                        SIDTipoProblema2_inherited = .GetGuid(1)
                        SIDTipoProblema3_inherited = .GetGuid(2)
                        SIDTipoGruppoSupporto1SelezionatoIniziale_internal = .GetGuid(3)
                        SIDTipoGruppoSupporto2SelezionatoIniziale_internal = .GetGuid(4)
                        SIDGruppoSupportoSelezionatoIniziale_internal = .GetGuid(5)
                        ' The object type column is read as a byte and cast to the enum, so the
                        ' column must be tinyint or GetByte fails.
                        TipoOggetto_internal = CType(.GetByte(6), TipoOggettoChiamata)
                        '--------- Gestione ticket con SID Oggetto nullo ----------------
                        Try
                            ' GetGuid throws on a NULL object SID; the catch turns such tickets
                            ' into GUID_NULLO so the object-default lookup still receives a value.
                            SIDOggetto_internal = .GetGuid(7)
                        Catch ex As Exception
                            SIDOggetto_internal = GUID_NULLO
                        End Try
                        '--------------------------------------------------------------------
                    End If
                    ' The reader is closed before the helper calls, which receive the connection
                    ' settings rather than this connection.
                    .Close()

                    'Determina le autorizzazioni che vengono assegnate all'oggetto quando il tipo problema è assegnato a un gruppo di supporto
                    '-----------------------------------------------------------------------------------------------------------------------------
                    ModuliComuni_inherited.LeggiAutorizzazioniGruppoSupportoTipoProblema350(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, _
                                                                                    SIDTipoProblema1_inherited, SIDTipoProblema2_inherited, SIDTipoProblema3_inherited, SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal, _
                                                                                    SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura_internal, SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione_internal)
                    ' Requests the object's default chain for the type and SID just read; the
                    ' loaders compare rows against these defaults.
                    ModuliComuni_inherited.LeggiValoriGruppiSupportoPredefinitiPerOggetto350(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, _
                                                                    SIDOrganizzazione_inherited, TipoOggetto_internal, SIDOggetto_internal, SIDTipoGruppoSupporto1PredefinitoSuOggetto_internal, _
                                                                    SIDTipoGruppoSupporto2PredefinitoSuOggetto_internal, SIDGruppoSupportoPredefinitoSuOggetto_internal)
                End With
            End If

            'Chiude la connessione al database
            '------------------------------------------------------------------------------------------------------
            ConnessioneDB.Close()
        End If
        If SwErrore = True Then
            If SwMostraMessaggiErrore_inherited = True Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Called at the end of every cascade; it delegates to the three per-level display routines,
    ''' whose bodies are empty here.
    ''' </summary>
    Friend Overrides Sub ControllaValorizzazioneControllo()
        'Ottiene gli elementi utilizzati nei controlli
        '--------------------------------------------------------------------------------------------------
        VisualizzaValoriTipoGruppoSupporto1()
        VisualizzaValoriTipoGruppoSupporto2()
        VisualizzaValoriGruppoSupporto()
    End Sub
    ''' <summary>
    ''' Sets the combos' enabled state from the configuration stored by InizializzaControllo. In
    ''' ENABLED mode, a combo with no selected item is disabled unless empty combos are allowed;
    ''' READ_ONLY and DISABLED both disable all four. Any other configuration value leaves the
    ''' states as the loaders set them.
    ''' </summary>
    Friend Overrides Sub ControllaVisualizzazioneControllo()
        'Controlla se visualizzare solo i controlli dati
        '------------------------------------------------------------------------------
        Select Case TipoConfigurazioneControlloCorrente_inherited
            Case TipoConfigurazioneControllo.ENABLED
                'Abilita i controlli
                '-------------------------------------------------------
                If ImageComboBoxTipiGruppoSupporto1.SelectedItem IsNot Nothing Or SwConsentiComboBoxVuoti_inherited = True Then
                    ' Example: ENABLED, empty combos not allowed, and the operator list came back
                    ' empty: the operator combo is disabled, while the three group-level combos
                    ' with a selection stay enabled.
                    ImageComboBoxTipiGruppoSupporto1.Enabled = True
                Else
                    ImageComboBoxTipiGruppoSupporto1.Enabled = False
                End If
                If ImageComboBoxTipiGruppoSupporto2.SelectedItem IsNot Nothing Or SwConsentiComboBoxVuoti_inherited = True Then
                    ImageComboBoxTipiGruppoSupporto2.Enabled = True
                Else
                    ImageComboBoxTipiGruppoSupporto2.Enabled = False
                End If
                If ImageComboBoxGruppiSupporto.SelectedItem IsNot Nothing Or SwConsentiComboBoxVuoti_inherited = True Then
                    ImageComboBoxGruppiSupporto.Enabled = True
                Else
                    ImageComboBoxGruppiSupporto.Enabled = False
                End If
                If ImageComboBoxOperatori.SelectedItem IsNot Nothing Or SwConsentiComboBoxVuoti_inherited = True Then
                    ImageComboBoxOperatori.Enabled = True
                Else
                    ImageComboBoxOperatori.Enabled = False
                End If

            ' READ_ONLY and DISABLED give the same result here: all four combos disabled, whatever
            ' they contain.
            Case TipoConfigurazioneControllo.READ_ONLY
                'Disabilita i controlli
                '-------------------------------------------------------
                ImageComboBoxTipiGruppoSupporto1.Enabled = False
                ImageComboBoxTipiGruppoSupporto2.Enabled = False
                ImageComboBoxGruppiSupporto.Enabled = False
                ImageComboBoxOperatori.Enabled = False

            ' Disables all four combos; the selected items remain readable through the properties.
            Case TipoConfigurazioneControllo.DISABLED
                'Disabilita i controlli
                '-------------------------------------------------------
                ImageComboBoxTipiGruppoSupporto1.Enabled = False
                ImageComboBoxTipiGruppoSupporto2.Enabled = False
                ImageComboBoxGruppiSupporto.Enabled = False
                ImageComboBoxOperatori.Enabled = False
        End Select
    End Sub
    ''' <summary>
    ''' Per-level display hooks called from ControllaValorizzazioneControllo; all three are empty,
    ''' so they have no effect.
    ''' </summary>
    Private Sub VisualizzaValoriTipoGruppoSupporto1()
    End Sub
    Private Sub VisualizzaValoriTipoGruppoSupporto2()
    End Sub
    Private Sub VisualizzaValoriGruppoSupporto()
    End Sub
    ''' <summary>
    ''' Decides whether the current first-level type is still authorized for the current problem
    ''' types and mode. It scans the system row, then the others by description, and notes whether
    ''' the current type is authorized and which authorized type comes first. If the current one is
    ''' not authorized, that first one replaces the initial value and the lower levels are rechecked
    ''' silently. It returns False when a replacement happened or no type is usable.
    ''' </summary>
    Private Function ControllaSIDTipoGruppoSupporto1AutorizzatoPerNuovoTipoProblema(ByVal SwMostraMessaggi As Boolean) As Boolean
        Dim Esito As Boolean = True
        Dim ConnessioneDB As SqlConnection
        Dim ComandoSql As SqlCommand
        Dim DataReaderDB As SqlDataReader = Nothing
        Dim Istruzioni As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDTipoGruppoSupporto1 As Guid
        Dim DescrizioneTipoGruppoSupporto1 As String
        Dim SwGruppoSupportoPredefinitoSuOggettoAutorizzatoPerNuovoTipoProblema As Boolean = False
        Dim SwSelezioneGruppoSupportoPredefinitoSuOggetto As Boolean = False
        Dim SIDTipoGruppoSupporto1GruppoSupportoPredefinito As Guid = GUID_NULLO
        Dim DescrizioneTipoGruppoSupporto1GruppoSupportoPredefinito As String = ""

        'Crea la connessione al database
        '------------------------------------------------------------------------------------------------------
        ConnessioneDB = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        'Legge dal database
        '------------------------------------------------------------------------------------------------------
        If SwErrore = False Then

            'Carica gli elementi non autorizzati
            '----------------------------------------------------------------------------------------------------------
            Istruzioni = "Select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1,"
            ' The function name comes from NomeFunzioneAutorizzazioneGruppoSupporto, whose Case
            ' Else falls back to the assignment function; the level is judged with GUID_NULLO for
            ' the lower SIDs, as in the loader.
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                'Caso con selezione gruppo di supporto specifico da tipo problema
                Istruzioni &= "   " & NomeFunzioneAutorizzazioneGruppoSupporto() & "('" & SIDOrganizzazione_inherited.ToString & "',"
                Istruzioni &= "         '" & SIDTipoProblema1_inherited.ToString & "',"
                Istruzioni &= "         '" & SIDTipoProblema2_inherited.ToString & "',"
                Istruzioni &= "         '" & SIDTipoProblema3_inherited.ToString & "',"
                Istruzioni &= "         SIDTipoGruppoSupporto1,"
                Istruzioni &= "         '" & GUID_NULLO.ToString & "',"
                Istruzioni &= "         '" & GUID_NULLO.ToString & "')"
            Else
                Istruzioni &= " cast(1 as bit)"
            End If
            Istruzioni &= " from TipiGruppoSupporto1"
            Istruzioni &= " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            ' Scanning the system row first makes it the replacement candidate whenever it is
            ' authorized, matching the order in which the loader lists it.
            Istruzioni &= "   and SIDTipoGruppoSupporto1 = '" & GUID_SISTEMA.ToString & "'"
            SwErrore = False
            ComandoSql = New SqlCommand(Istruzioni, ConnessioneDB)
            Try
                DataReaderDB = ComandoSql.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If SwErrore = False Then
                With DataReaderDB
                    If .HasRows Then
                        .Read()
                        SIDTipoGruppoSupporto1 = .GetGuid(0)
                        DescrizioneTipoGruppoSupporto1 = .GetString(1).Trim
                        ' Same authorization rule as the loader: function true, or the current
                        ' mode's object-default flag on and the row is the object's default type.
                        ' Here column 2 holds the bit because no notes column is selected.
                        If .GetBoolean(2) = True Or (SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoCorrente() = True And _
                                                     SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1PredefinitoSuOggetto_internal) Then
                            ' Compared with SIDTipoGruppoSupporto1Selezionato, which during
                            ' ModificaTipoProblemaInChiamataCorrente returns the snapshot stored
                            ' in the initial field, not the emptied combo.
                            If SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1Selezionato Then
                                SwSelezioneGruppoSupportoPredefinitoSuOggetto = True
                            End If
                            ' Keeps only the first authorized row in scan order as the
                            ' replacement. Example: authorized rows B then C in description order
                            ' and the current type A unauthorized: B is recorded and later becomes
                            ' the new initial value.
                            If SwGruppoSupportoPredefinitoSuOggettoAutorizzatoPerNuovoTipoProblema = False Then
                                SwGruppoSupportoPredefinitoSuOggettoAutorizzatoPerNuovoTipoProblema = True
                                SIDTipoGruppoSupporto1GruppoSupportoPredefinito = SIDTipoGruppoSupporto1
                                DescrizioneTipoGruppoSupporto1GruppoSupportoPredefinito = DescrizioneTipoGruppoSupporto1
                            End If
                        End If
                    End If
                    .Close()
                End With

                'Carica gli altri elementi (GUID <> di GUID_SISTEMA)
                '--------------------------------------------------------------------------------------------------------
                Istruzioni = "Select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1,"
                ' Second pass with the same authorization column, over the non-system rows in
                ' description order, continuing the same scan state.
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    Istruzioni &= "   " & NomeFunzioneAutorizzazioneGruppoSupporto() & "('" & SIDOrganizzazione_inherited.ToString & "',"
                    Istruzioni &= "         '" & SIDTipoProblema1_inherited.ToString & "',"
                    Istruzioni &= "         '" & SIDTipoProblema2_inherited.ToString & "',"
                    Istruzioni &= "         '" & SIDTipoProblema3_inherited.ToString & "',"
                    Istruzioni &= "         SIDTipoGruppoSupporto1,"
                    Istruzioni &= "         '" & GUID_NULLO.ToString & "',"
                    Istruzioni &= "         '" & GUID_NULLO.ToString & "')"
                Else
                    Istruzioni &= " cast(1 as bit)"
                End If
                Istruzioni &= " from TipiGruppoSupporto1"
                Istruzioni &= " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
                ' Excluding the system row here avoids scanning it twice.
                Istruzioni &= "   and SIDTipoGruppoSupporto1 <> '" & GUID_SISTEMA.ToString & "'"
                Istruzioni &= " order by DescrizioneTipoGruppoSupporto1"
                SwErrore = False
                ComandoSql = New SqlCommand(Istruzioni, ConnessioneDB)
                Try
                    DataReaderDB = ComandoSql.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                'Carica gli elementi autorizzati
                '----------------------------------------------------------------------------------------------------------
                If SwErrore = False Then
                    With DataReaderDB
                        If .HasRows Then
                            Do While .Read()
                                SIDTipoGruppoSupporto1 = .GetGuid(0)
                                DescrizioneTipoGruppoSupporto1 = .GetString(1).Trim
                                If .GetBoolean(2) = True Or (SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoCorrente() = True And _
                                                             SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1PredefinitoSuOggetto_internal) Then
                                    If SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1Selezionato Then
                                        SwSelezioneGruppoSupportoPredefinitoSuOggetto = True
                                    End If
                                    If SwGruppoSupportoPredefinitoSuOggettoAutorizzatoPerNuovoTipoProblema = False Then
                                        SwGruppoSupportoPredefinitoSuOggettoAutorizzatoPerNuovoTipoProblema = True
                                        SIDTipoGruppoSupporto1GruppoSupportoPredefinito = SIDTipoGruppoSupporto1
                                        DescrizioneTipoGruppoSupporto1GruppoSupportoPredefinito = DescrizioneTipoGruppoSupporto1
                                    End If
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' A failed second query always shows a message box, even when the caller asked
                    ' for no messages, and leaves SwErrore True, so the outcome block below is
                    ' skipped and the function returns True.
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ConnessioneDB.Close()
        End If

        'Gestisce l'esito
        '-----------------------------------------------------------
        If SwErrore = False Then
            ' Outcome, evaluated only when both queries ran. If the connection could not be
            ' opened, nothing is shown and the result stays True.
            If SwGruppoSupportoPredefinitoSuOggettoAutorizzatoPerNuovoTipoProblema = True Then
                ' At least one type is authorized but the current one is not among them, so it
                ' must be replaced.
                If SwSelezioneGruppoSupportoPredefinitoSuOggetto = False Then
                    Esito = False
                    ' The latch lets only the first failing level show a message during one check
                    ' run; later checks still compute their results but stay silent.
                    If SwStoppaMessaggiDiErroreSuccessivi_internal = False Then
                        SwStoppaMessaggiDiErroreSuccessivi_internal = True
                        If SwMostraMessaggi = True Then
                            MsgBox(My.Resources.Il_tipo_di_gruppo_di_supporto_di_primo_livello_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema & ". " & My.Resources.Il_nuovo_tipo_di_gruppo_di_supporto_di_primo_livello_selezionato_è & " " & DescrizioneTipoGruppoSupporto1GruppoSupportoPredefinito, _
                                    MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                        End If
                        ' Writing the initial field, not the combo, is what the next Renderizza
                        ' selects, and the lower checks below read this value through
                        ' SIDTipoGruppoSupporto1Selezionato while the control is still unrendered.
                        SIDTipoGruppoSupporto1SelezionatoIniziale_internal = SIDTipoGruppoSupporto1GruppoSupportoPredefinito
                        ' Briefly re-opened so the lower checks can also replace their initial
                        ' values; they are called with message display off, so the user sees only
                        ' the level-1 message.
                        SwStoppaMessaggiDiErroreSuccessivi_internal = False
                        ' The lower checks filter by the new first-level type. Their results are
                        ' discarded, because this function already returns False and the caller
                        ' resets the combos.
                        ControllaSIDTipoGruppoSupporto2AutorizzatoPerNuovoTipoProblema(False)
                        ControllaSIDGruppoSupportoAutorizzatoPerNuovoTipoProblema(False)
                        ' Closed again so that no later check in the caller's cascade shows
                        ' another message.
                        SwStoppaMessaggiDiErroreSuccessivi_internal = True
                    End If
                End If
            Else
                ' No first-level type is usable at all; the initial value is left unchanged, and
                ' the message, if allowed, is shown only when no earlier message has been shown.
                Esito = False
                If SwStoppaMessaggiDiErroreSuccessivi_internal = False Then
                    If SwMostraMessaggi = True Then
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_gruppo_di_supporto_di_primo_livello_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    SwStoppaMessaggiDiErroreSuccessivi_internal = True
                End If
            End If
        End If

        'Esito
        '---------------------------------
        Return Esito
    End Function
    ''' <summary>
    ''' Level-2 counterpart of the first-level check: scans the second-level types under the current
    ''' first-level selection, system row first, for the current type and the first authorized one.
    ''' When the current type is not authorized, that first one replaces the initial value and the
    ''' group check runs with messages. It returns False on replacement or when none is usable.
    ''' </summary>
    Private Function ControllaSIDTipoGruppoSupporto2AutorizzatoPerNuovoTipoProblema(ByVal SwMostraMessaggi As Boolean) As Boolean
        Dim Esito As Boolean = True
        Dim ConnessioneDB As SqlConnection
        Dim ComandoSql As SqlCommand
        Dim DataReaderDB As SqlDataReader = Nothing
        Dim Istruzioni As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDTipoGruppoSupporto2 As Guid
        Dim DescrizioneTipoGruppoSupporto2 As String
        Dim SwGruppoSupportoPredefinitoSuOggettoAutorizzatoPerNuovoTipoProblema As Boolean = False
        Dim SwSelezioneGruppoSupportoPredefinitoSuOggetto As Boolean = False
        Dim SIDTipoGruppoSupporto2GruppoSupportoPredefinito As Guid = GUID_NULLO
        Dim DescrizioneTipoGruppoSupporto2GruppoSupportoPredefinito As String = ""

        'Crea la connessione al database
        '------------------------------------------------------------------------------------------------------
        ConnessioneDB = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        'Legge dal database
        '------------------------------------------------------------------------------------------------------
        If SwErrore = False Then

            'Carica gli elementi non autorizzati
            '----------------------------------------------------------------------------------------------------------
            Istruzioni = "Select SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2,"
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                'Caso con selezione gruppo di supporto specifico da tipo problema
                Istruzioni &= "   " & NomeFunzioneAutorizzazioneGruppoSupporto() & "('" & SIDOrganizzazione_inherited.ToString & "',"
                Istruzioni &= "         '" & SIDTipoProblema1_inherited.ToString & "',"
                Istruzioni &= "         '" & SIDTipoProblema2_inherited.ToString & "',"
                Istruzioni &= "         '" & SIDTipoProblema3_inherited.ToString & "',"
                Istruzioni &= "         SIDTipoGruppoSupporto1,"
                Istruzioni &= "         SIDTipoGruppoSupporto2,"
                Istruzioni &= "         '" & GUID_NULLO.ToString & "')"
            Else
                Istruzioni &= " cast(1 as bit)"
            End If
            Istruzioni &= " from TipiGruppoSupporto2"
            Istruzioni &= " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            ' Filters by SIDTipoGruppoSupporto1Selezionato, so when called from the level-1 check
            ' after a replacement it already uses the new first-level type.
            Istruzioni &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1Selezionato.ToString & "'"
            Istruzioni &= "   and SIDTipoGruppoSupporto2 = '" & GUID_SISTEMA.ToString & "'"
            SwErrore = False
            ComandoSql = New SqlCommand(Istruzioni, ConnessioneDB)
            Try
                DataReaderDB = ComandoSql.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If SwErrore = False Then
                With DataReaderDB
                    If .HasRows Then
                        ' Unlike the other levels, the system-row pass here loops over every
                        ' returned row; with the GUID_SISTEMA filter that is normally a single
                        ' row.
                        Do While .Read()
                            ' Column 0 (the first-level SID) is read and its value not kept; the
                            ' second-level SID comes from column 1 and the authorization bit from
                            ' column 3.
                            .GetGuid(0)
                            SIDTipoGruppoSupporto2 = .GetGuid(1)
                            DescrizioneTipoGruppoSupporto2 = .GetString(2).Trim
                            If .GetBoolean(3) = True Or (SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoCorrente() = True And _
                                                         SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2PredefinitoSuOggetto_internal) Then
                                If SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2Selezionato Then
                                    SwSelezioneGruppoSupportoPredefinitoSuOggetto = True
                                End If
                                If SwGruppoSupportoPredefinitoSuOggettoAutorizzatoPerNuovoTipoProblema = False Then
                                    SwGruppoSupportoPredefinitoSuOggettoAutorizzatoPerNuovoTipoProblema = True
                                    SIDTipoGruppoSupporto2GruppoSupportoPredefinito = SIDTipoGruppoSupporto2
                                    DescrizioneTipoGruppoSupporto2GruppoSupportoPredefinito = DescrizioneTipoGruppoSupporto2
                                End If
                            End If
                        Loop
                    End If
                    .Close()
                End With

                'Carica gli altri elementi (GUID <> di GUID_SISTEMA)
                '--------------------------------------------------------------------------------------------------------
                Istruzioni = "Select SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2,"
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    Istruzioni &= "   " & NomeFunzioneAutorizzazioneGruppoSupporto() & "('" & SIDOrganizzazione_inherited.ToString & "',"
                    Istruzioni &= "         '" & SIDTipoProblema1_inherited.ToString & "',"
                    Istruzioni &= "         '" & SIDTipoProblema2_inherited.ToString & "',"
                    Istruzioni &= "         '" & SIDTipoProblema3_inherited.ToString & "',"
                    Istruzioni &= "         SIDTipoGruppoSupporto1,"
                    Istruzioni &= "         SIDTipoGruppoSupporto2,"
                    Istruzioni &= "         '" & GUID_NULLO.ToString & "')"
                Else
                    Istruzioni &= " cast(1 as bit)"
                End If
                Istruzioni &= " from TipiGruppoSupporto2"
                Istruzioni &= " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
                Istruzioni &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1Selezionato.ToString & "'"
                Istruzioni &= "   and SIDTipoGruppoSupporto2 <> '" & GUID_SISTEMA.ToString & "'"
                Istruzioni &= " order by DescrizioneTipoGruppoSupporto2"
                SwErrore = False
                ComandoSql = New SqlCommand(Istruzioni, ConnessioneDB)
                Try
                    DataReaderDB = ComandoSql.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                'Carica gli elementi autorizzati
                '----------------------------------------------------------------------------------------------------------
                If SwErrore = False Then
                    With DataReaderDB
                        If .HasRows Then
                            Do While .Read()
                                .GetGuid(0)
                                SIDTipoGruppoSupporto2 = .GetGuid(1)
                                DescrizioneTipoGruppoSupporto2 = .GetString(2).Trim
                                If .GetBoolean(3) = True Or (SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoCorrente() = True And _
                                                             SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2PredefinitoSuOggetto_internal) Then
                                    If SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2Selezionato Then
                                        SwSelezioneGruppoSupportoPredefinitoSuOggetto = True
                                    End If
                                    If SwGruppoSupportoPredefinitoSuOggettoAutorizzatoPerNuovoTipoProblema = False Then
                                        SwGruppoSupportoPredefinitoSuOggettoAutorizzatoPerNuovoTipoProblema = True
                                        SIDTipoGruppoSupporto2GruppoSupportoPredefinito = SIDTipoGruppoSupporto2
                                        DescrizioneTipoGruppoSupporto2GruppoSupportoPredefinito = DescrizioneTipoGruppoSupporto2
                                    End If
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ConnessioneDB.Close()
        End If

        'Gestisce l'esito
        '-----------------------------------------------------------
        If SwErrore = False Then
            ' Same decision as level 1: a replacement is made only when some type is authorized
            ' and the current one is not.
            If SwGruppoSupportoPredefinitoSuOggettoAutorizzatoPerNuovoTipoProblema = True Then
                If SwSelezioneGruppoSupportoPredefinitoSuOggetto = False Then
                    Esito = False
                    If SwStoppaMessaggiDiErroreSuccessivi_internal = False Then
                        SwStoppaMessaggiDiErroreSuccessivi_internal = True
                        If SwMostraMessaggi = True Then
                            MsgBox(My.Resources.Il_tipo_di_gruppo_di_supporto_di_secondo_livello_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema & ". " & My.Resources.Il_nuovo_tipo_di_gruppo_di_supporto_di_secondo_livello_selezionato_è & " " & DescrizioneTipoGruppoSupporto2GruppoSupportoPredefinito, _
                                    MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                        End If
                        ' Updates only the second-level initial value; the first-level initial
                        ' value stays as it was.
                        SIDTipoGruppoSupporto2SelezionatoIniziale_internal = SIDTipoGruppoSupporto2GruppoSupportoPredefinito
                        SwStoppaMessaggiDiErroreSuccessivi_internal = False
                        ' Unlike the level-1 cascade, the group check here is called with messages
                        ' on; the latch re-armed just above allows it to show its own replacement
                        ' or warning message.
                        ControllaSIDGruppoSupportoAutorizzatoPerNuovoTipoProblema(True)
                        SwStoppaMessaggiDiErroreSuccessivi_internal = True
                    End If
                End If
            Else
                Esito = False
                If SwStoppaMessaggiDiErroreSuccessivi_internal = False Then
                    If SwMostraMessaggi = True Then
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_gruppo_di_supporto_di_secondo_livello_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    SwStoppaMessaggiDiErroreSuccessivi_internal = True
                End If
            End If
        End If

        'Esito
        '---------------------------------
        Return Esito
    End Function
    ''' <summary>
    ''' Group-level check: scans the groups under the current first- and second-level selections for
    ''' the current group and the first authorized one. It replaces the group's initial value when
    ''' the current one is not authorized and returns False on replacement or when none is usable.
    ''' Being the last level, it triggers no further checks.
    ''' </summary>
    Private Function ControllaSIDGruppoSupportoAutorizzatoPerNuovoTipoProblema(ByVal SwMostraMessaggi As Boolean) As Boolean
        Dim Esito As Boolean = True
        Dim ConnessioneDB As SqlConnection
        Dim ComandoSql As SqlCommand
        Dim DataReaderDB As SqlDataReader = Nothing
        Dim Istruzioni As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDGruppoSupporto As Guid
        Dim DescrizioneGruppoSupporto As String
        Dim SwGruppoSupportoPredefinitoSuOggettoAutorizzatoPerNuovoTipoProblema As Boolean = False
        Dim SwSelezioneGruppoSupportoPredefinitoSuOggetto As Boolean = False
        Dim SIDGruppoSupportoGruppoSupportoPredefinito As Guid = GUID_NULLO
        Dim DescrizioneGruppoSupportoGruppoSupportoPredefinito As String = ""

        'Crea la connessione al database
        '------------------------------------------------------------------------------------------------------
        ConnessioneDB = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        'Legge dal database
        '------------------------------------------------------------------------------------------------------
        If SwErrore = False Then

            'Carica gli elementi non autorizzati
            '----------------------------------------------------------------------------------------------------------
            Istruzioni = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto,"
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                'Caso con selezione gruppo di supporto specifico da tipo problema
                Istruzioni &= "   " & NomeFunzioneAutorizzazioneGruppoSupporto() & "('" & SIDOrganizzazione_inherited.ToString & "',"
                Istruzioni &= "         '" & SIDTipoProblema1_inherited.ToString & "',"
                Istruzioni &= "         '" & SIDTipoProblema2_inherited.ToString & "',"
                Istruzioni &= "         '" & SIDTipoProblema3_inherited.ToString & "',"
                Istruzioni &= "         SIDTipoGruppoSupporto1,"
                Istruzioni &= "         SIDTipoGruppoSupporto2,"
                Istruzioni &= "         SIDGruppoSupporto)"
            Else
                Istruzioni &= " cast(1 as bit)"
            End If
            Istruzioni &= " from GruppiSupporto"
            Istruzioni &= " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
            ' Both filters read the Selezionato properties, so earlier replacements by the level-1
            ' and level-2 checks are already reflected in which groups are scanned.
            Istruzioni &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1Selezionato.ToString & "'"
            Istruzioni &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2Selezionato.ToString & "'"
            Istruzioni &= "   and SIDGruppoSupporto = '" & GUID_SISTEMA.ToString & "'"
            SwErrore = False
            ComandoSql = New SqlCommand(Istruzioni, ConnessioneDB)
            Try
                DataReaderDB = ComandoSql.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If SwErrore = False Then
                With DataReaderDB
                    If .HasRows Then
                        .Read()
                        SIDGruppoSupporto = .GetGuid(0)
                        DescrizioneGruppoSupporto = .GetString(1).Trim
                        If .GetBoolean(2) = True Or (SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoCorrente() = True And _
                                                     SIDGruppoSupporto = SIDGruppoSupportoPredefinitoSuOggetto_internal) Then
                            If SIDGruppoSupporto = SIDGruppoSupportoSelezionato Then
                                SwSelezioneGruppoSupportoPredefinitoSuOggetto = True
                            End If
                            If SwGruppoSupportoPredefinitoSuOggettoAutorizzatoPerNuovoTipoProblema = False Then
                                SwGruppoSupportoPredefinitoSuOggettoAutorizzatoPerNuovoTipoProblema = True
                                SIDGruppoSupportoGruppoSupportoPredefinito = SIDGruppoSupporto
                                DescrizioneGruppoSupportoGruppoSupportoPredefinito = DescrizioneGruppoSupporto
                            End If
                        End If
                    End If
                    .Close()
                End With

                'Carica gli altri elementi (GUID <> di GUID_SISTEMA)
                '--------------------------------------------------------------------------------------------------------
                Istruzioni = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto,"
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    'Caso con selezione gruppo di supporto specifico da tipo problema
                    Istruzioni &= "   " & NomeFunzioneAutorizzazioneGruppoSupporto() & "('" & SIDOrganizzazione_inherited.ToString & "',"
                    Istruzioni &= "         '" & SIDTipoProblema1_inherited.ToString & "',"
                    Istruzioni &= "         '" & SIDTipoProblema2_inherited.ToString & "',"
                    Istruzioni &= "         '" & SIDTipoProblema3_inherited.ToString & "',"
                    Istruzioni &= "         SIDTipoGruppoSupporto1,"
                    Istruzioni &= "         SIDTipoGruppoSupporto2,"
                    Istruzioni &= "         SIDGruppoSupporto)"
                Else
                    Istruzioni &= " cast(1 as bit)"
                End If
                Istruzioni &= " from GruppiSupporto"
                Istruzioni &= " where SIDOrganizzazione = '" & SIDOrganizzazione_inherited.ToString & "'"
                Istruzioni &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1Selezionato.ToString & "'"
                Istruzioni &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2Selezionato.ToString & "'"
                Istruzioni &= "   and SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"
                Istruzioni &= " order by DescrizioneGruppoSupporto"
                SwErrore = False
                ComandoSql = New SqlCommand(Istruzioni, ConnessioneDB)
                Try
                    DataReaderDB = ComandoSql.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                'Carica gli elementi autorizzati
                '----------------------------------------------------------------------------------------------------------
                If SwErrore = False Then
                    With DataReaderDB
                        If .HasRows Then
                            Do While .Read()
                                SIDGruppoSupporto = .GetGuid(0)
                                DescrizioneGruppoSupporto = .GetString(1).Trim
                                If .GetBoolean(2) = True Or (SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoCorrente() = True And _
                                                             SIDGruppoSupporto = SIDGruppoSupportoPredefinitoSuOggetto_internal) Then
                                    If SIDGruppoSupporto = SIDGruppoSupportoSelezionato Then
                                        SwSelezioneGruppoSupportoPredefinitoSuOggetto = True
                                    End If
                                    If SwGruppoSupportoPredefinitoSuOggettoAutorizzatoPerNuovoTipoProblema = False Then
                                        SwGruppoSupportoPredefinitoSuOggettoAutorizzatoPerNuovoTipoProblema = True
                                        SIDGruppoSupportoGruppoSupportoPredefinito = SIDGruppoSupporto
                                        DescrizioneGruppoSupportoGruppoSupportoPredefinito = DescrizioneGruppoSupporto
                                    End If
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ConnessioneDB.Close()
        End If

        'Gestisce l'esito
        '-----------------------------------------------------------
        If SwErrore = False Then
            If SwGruppoSupportoPredefinitoSuOggettoAutorizzatoPerNuovoTipoProblema = True Then
                If SwSelezioneGruppoSupportoPredefinitoSuOggetto = False Then
                    Esito = False
                    If SwStoppaMessaggiDiErroreSuccessivi_internal = False Then
                        SwStoppaMessaggiDiErroreSuccessivi_internal = True
                        If SwMostraMessaggi = True Then
                            MsgBox(My.Resources.Il_gruppo_di_supporto_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema & ". " & My.Resources.Il_nuovo_gruppo_di_supporto_selezionato_è & " " & DescrizioneGruppoSupportoGruppoSupportoPredefinito, _
                                    MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                        End If
                        ' Only the group initial value is changed, and the latch stays closed
                        ' afterwards, so no later message appears in the same run.
                        SIDGruppoSupportoSelezionatoIniziale_internal = SIDGruppoSupportoGruppoSupportoPredefinito
                    End If
                End If
            Else
                ' No usable group under the current pair of types; the initial group value is kept
                ' and the caller empties the combos.
                Esito = False
                If SwStoppaMessaggiDiErroreSuccessivi_internal = False Then
                    If SwMostraMessaggi = True Then
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_gruppi_di_supporto_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    SwStoppaMessaggiDiErroreSuccessivi_internal = True
                End If
            End If
        End If

        'Esito
        '---------------------------------
        Return Esito

    End Function
    ''' <summary>
    ''' Maps the selection mode to the database authorization function used by the check functions;
    ''' any value other than CHIUSURA or APPROVAZIONE maps to the assignment function.
    ''' </summary>
    Private Function NomeFunzioneAutorizzazioneGruppoSupporto() As String
        Select Case TipoSelezioneControllo_internal
            Case TipoAutorizzazioneGruppoSupporto.CHIUSURA
                Return "dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura"
            Case TipoAutorizzazioneGruppoSupporto.APPROVAZIONE
                Return "dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione"
            Case Else
                Return "dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione"
        End Select
    End Function
    ''' <summary>
    ''' Returns the object-default flag that belongs to the current mode, using the same mapping as
    ''' NomeFunzioneAutorizzazioneGruppoSupporto so that the function and the flag always match.
    ''' </summary>
    Private Function SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoCorrente() As Boolean
        Select Case TipoSelezioneControllo_internal
            Case TipoAutorizzazioneGruppoSupporto.CHIUSURA
                Return SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura_internal
            Case TipoAutorizzazioneGruppoSupporto.APPROVAZIONE
                Return SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione_internal
            Case Else
                Return SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal
        End Select
    End Function

#Region "Metodi custom"
    ''' <summary>
    ''' Fills the combos. On the first render after a CaricaDati call, or after a reset by
    ''' ModificaTipoProblemaInChiamataCorrente, it preselects the stored initial chain; later
    ''' renders reload the data while keeping the current selection.
    ''' </summary>
    Public Sub Renderizza()
        If SwControlloMaiRenderizzato_inherited = True Then
            ' Cleared before the cascade so that, inside it, the Selezionato properties read the
            ' combo being filled rather than the initial fields; otherwise the lower levels would
            ' be filtered by the preferred values even when those were not listed.
            SwControlloMaiRenderizzato_inherited = False
            CaricaControlli_Livello1(SIDTipoGruppoSupporto1SelezionatoIniziale_internal, SIDTipoGruppoSupporto2SelezionatoIniziale_internal, SIDGruppoSupportoSelezionatoIniziale_internal, SIDOperatoreNTSelezionatoIniziale_internal)
        Else
            ' Re-render: the current selections are captured as arguments before the cascade
            ' clears the combos, so they survive the reload when still listed.
            CaricaControlli_Livello1(SIDTipoGruppoSupporto1Selezionato, SIDTipoGruppoSupporto2Selezionato, SIDGruppoSupportoSelezionato, SIDOperatoreNTSelezionato)
        End If
    End Sub
#End Region

#Region "Proprieta' public"
    ''' <summary>
    ''' Puts focus on the first-level combo, the first in the tab order set on load.
    ''' </summary>
    Public Sub SetFocusIniziale()
        ImageComboBoxTipiGruppoSupporto1.Focus()
    End Sub
    ''' <summary>
    ''' The tag is read before the flag is tested, so a missing selection is handled either way.
    ''' While the control has never been rendered the initial value is returned, otherwise the
    ''' first-level SID from the selected item's tag.
    ''' </summary>
    Public ReadOnly Property SIDTipoGruppoSupporto1Selezionato() As Guid
        Get
            Dim Elemento As OggettoOperatore350

            ' With no selected item, reading .Tag throws, and the catch substitutes an empty
            ' OggettoOperatore350, so an empty combo reports GUID_NULLO.
            Try
                Elemento = CType(ImageComboBoxTipiGruppoSupporto1.SelectedItem.Tag, OggettoOperatore350)

            Catch ex As Exception
                Elemento = New OggettoOperatore350(GUID_NULLO, GUID_NULLO, GUID_NULLO, Nothing, "", "", "", "", "")

            End Try
            ' This switch is what lets the checks and the cascade read pending initial values
            ' before any render, and the live combo afterwards.
            If SwControlloMaiRenderizzato_inherited = True Then
                Return SIDTipoGruppoSupporto1SelezionatoIniziale_internal
            Else
                Return Elemento.SIDTipoGruppoSupporto1
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same pattern for the second level: initial value while never rendered, otherwise the
    ''' second-level SID from the tag, or GUID_NULLO when nothing is selected.
    ''' </summary>
    Public ReadOnly Property SIDTipoGruppoSupporto2Selezionato() As Guid
        Get
            Dim Elemento As OggettoOperatore350
            Try
                Elemento = CType(ImageComboBoxTipiGruppoSupporto2.SelectedItem.Tag, OggettoOperatore350)

            Catch ex As Exception
                Elemento = New OggettoOperatore350(GUID_NULLO, GUID_NULLO, GUID_NULLO, Nothing, "", "", "", "", "")
            End Try
            If SwControlloMaiRenderizzato_inherited = True Then
                Return SIDTipoGruppoSupporto2SelezionatoIniziale_internal
            Else
                Return Elemento.SIDTipoGruppoSupporto2
            End If
        End Get
    End Property
    ''' <summary>
    ''' Group-level counterpart; its tag holds the full chain, but only the group SID is returned.
    ''' </summary>
    Public ReadOnly Property SIDGruppoSupportoSelezionato() As Guid
        Get
            Dim Elemento As OggettoOperatore350
            Try
                Elemento = CType(ImageComboBoxGruppiSupporto.SelectedItem.Tag, OggettoOperatore350)

            Catch ex As Exception
                Elemento = New OggettoOperatore350(GUID_NULLO, GUID_NULLO, GUID_NULLO, Nothing, "", "", "", "", "")
            End Try
            If SwControlloMaiRenderizzato_inherited = True Then
                Return SIDGruppoSupportoSelezionatoIniziale_internal
            Else
                Return Elemento.SIDGruppoSupporto
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns the operator's binary SID; with no selection the empty substitute object is built
    ''' with Nothing in the operator slot, so callers must handle Nothing.
    ''' </summary>
    Public ReadOnly Property SIDOperatoreNTSelezionato() As Byte()
        Get
            Dim Elemento As OggettoOperatore350
            Try
                Elemento = CType(ImageComboBoxOperatori.SelectedItem.Tag, OggettoOperatore350)

            Catch ex As Exception
                Elemento = New OggettoOperatore350(GUID_NULLO, GUID_NULLO, GUID_NULLO, Nothing, "", "", "", "", "")
            End Try
            ' Before the first render, this returns the byte array stored by CaricaDati, which may
            ' be Nothing.
            If SwControlloMaiRenderizzato_inherited = True Then
                Return SIDOperatoreNTSelezionatoIniziale_internal
            Else
                Return Elemento.SIDOperatoreNT
            End If
        End Get
    End Property
    ''' <summary>
    ''' Becomes True on user changes to the first three combos, on a mode switch outside loading and
    ''' on a failed problem-type check. Nothing in this class sets it back to False.
    ''' </summary>
    Public ReadOnly Property SwControlloModificatoMaNonSalvato() As Boolean
        Get
            Return SwControlloModificatoMaNonSalvato_inherited
        End Get
    End Property
#End Region

End Class
