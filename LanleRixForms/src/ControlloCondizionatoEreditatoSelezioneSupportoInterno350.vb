' Shows a three-level cascade of image combos, for the level-1 support-group type, the level-2
' type and the support group, read from SQL Server and marked by a per-row authorization function
' for the current problem types and mode. A CaricaDati overload stores the connection data,
' problem types and initial SIDs and empties the combos. Renderizza then fills them top down, and
' each loader runs a system-row query and then a sorted query. A user change reloads only the
' levels below it, under the loading flag, then raises the base class event.
' ModificaTipoProblemaInChiamataCorrente checks the stored selection against new problem types and
' replaces unauthorized SIDs before the next Renderizza.
Imports System.Data.SqlClient
Imports System.Text

Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls

''' <summary>
''' A three-level cascade of combos: level-1 type, level-2 type, support group. Load data with a
''' CaricaDati overload, then call Renderizza. Each list is filtered by its parent, and entries are
''' marked unless authorized for the current problem types and mode.
''' </summary>
Public Class ControlloCondizionatoEreditatoSelezioneSupportoInterno350
    Inherits ControlloCondizionatoBase

    ''' <summary>
    ''' The mode starts as assignment until a CaricaDati overload or
    ''' CambiaTipoSelezioneGruppoSupporto sets it. It chooses the authorization function and the
    ''' per-mode flag in the loaders.
    ''' </summary>
    Private TipoSelezioneControllo As TipoAutorizzazioneGruppoSupporto = TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE
    ''' <summary>
    ''' The initial SIDs are returned by the Selezionato properties before the first render and are
    ''' selected by Renderizza. The authorization checks may replace them.
    ''' </summary>
    Private SIDTipoGruppoSupporto1SelezionatoIniziale As Guid = GUID_NULLO
    Private SIDTipoGruppoSupporto2SelezionatoIniziale As Guid = GUID_NULLO
    Private SIDGruppoSupportoSelezionatoIniziale As Guid = GUID_NULLO
    ''' <summary>
    ''' One flag per mode. Each lets the object's default entry count as authorized even when the
    ''' function denies it.
    ''' </summary>
    Private SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione As Boolean = False
    Private SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura As Boolean = False
    Private SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione As Boolean = False
    ''' <summary>
    ''' Filled from the call row by CaricaDatiChiamata and passed, with SIDOggetto, to
    ''' LeggiValoriGruppiSupportoPredefinitiPerOggetto350, which supplies the three object-default
    ''' SIDs. The other CaricaDati overloads leave it unchanged.
    ''' </summary>
    Private TipoOggetto As TipoOggettoChiamata
    ''' <summary>
    ''' Holds GUID_NULLO when the call row stores NULL here, because CaricaDatiChiamata catches the
    ''' failing GetGuid and substitutes that value.
    ''' </summary>
    Private SIDOggetto As Guid
    ''' <summary>
    ''' The object's default SIDs, compared with each row in the loaders and the checks.
    ''' </summary>
    Private SIDTipoGruppoSupporto1PredefinitoSuOggetto As Guid
    Private SIDTipoGruppoSupporto2PredefinitoSuOggetto As Guid
    Private SIDGruppoSupportoPredefinitoSuOggetto As Guid
    ''' <summary>
    ''' Set on the first authorization mismatch or empty level. It suppresses further messages and
    ''' replacements in the checks until the next problem-type change clears it.
    ''' </summary>
    Private SwStoppaMessaggiDiErroreSuccessivi As Boolean = False

    ''' <summary>
    ''' No problem types are set by this overload, so SIDTipoProblema1 keeps its current value;
    ''' while it is GUID_NULLO, every row is listed as authorized. TipoSelezioneControllo and the
    ''' display flags also keep their current values.
    ''' </summary>
    Public Sub CaricaDati(ByVal TipoConfigurazioneControllo As TipoConfigurazioneControllo, _
                          ByVal SwMostraMessaggiErrore As Boolean, _
                          ByVal SwConsentiComboBoxVuoti As Boolean, _
                          ByVal NomeServer As String, _
                          ByVal NomeDatabase As String, _
                          ByVal ConnectionTimeOut As Int16, _
                          ByVal SIDOrganizzazione As Guid, _
                          ByVal SIDTipoGruppoSupporto1SelezionatoIniziale As Guid, _
                          ByVal SIDTipoGruppoSupporto2SelezionatoIniziale As Guid, _
                          ByVal SIDGruppoSupportoSelezionatoIniziale As Guid)

        ' Receives the configuration, the message flag, the server, the database and the timeout
        ' before anything else. Later queries in this class build their connection string from
        ' NomeServer_inherited and NomeDatabase_inherited, and the shared readers also receive
        ' ConnectionTimeOut_inherited.
        InizializzaControllo(TipoConfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)

        ' Makes the Selezionato properties return the initial SIDs below until Renderizza, which
        ' selects them.
        SwControlloMaiRenderizzato_inherited = True

        ' Every loader and check filters its rows by this organization SID, and it is also the
        ' first argument of each authorization function, so rows of other organizations never
        ' reach the combos.
        Me.SIDOrganizzazione_inherited = SIDOrganizzazione
        Me.SIDTipoGruppoSupporto1SelezionatoIniziale = SIDTipoGruppoSupporto1SelezionatoIniziale
        Me.SIDTipoGruppoSupporto2SelezionatoIniziale = SIDTipoGruppoSupporto2SelezionatoIniziale
        Me.SIDGruppoSupportoSelezionatoIniziale = SIDGruppoSupportoSelezionatoIniziale

        ' Read by each loader when the requested SID is not among the listed rows: True leaves
        ' SelectedIndex at -1 and False selects index 0. Through CaricaControlli_Livello1 it also
        ' decides whether the lower levels get loaded at all.
        Me.SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti

        ' The combos are emptied under the loading flag. Only Renderizza fills them, so each
        ' CaricaDati overload must be followed by a Renderizza call.
        ResettaImageComboBox()

    End Sub

    ''' <summary>
    ''' Loads with explicit problem types and an initial selection. The per-mode flags and
    ''' object-default SIDs are not read here and keep their current values.
    ''' </summary>
    Public Sub CaricaDatiConTipoProblema(ByVal TipoconfigurazioneControllo As TipoConfigurazioneControllo, _
                                         ByVal SwMostraMessaggiErrore As Boolean, _
                                         ByVal SwMostraElementiNonAutorizzati As Boolean, _
                                         ByVal SwMostraSoloElementiNonAutorizzatiNecessari As Boolean, _
                                         ByVal SwConsentiComboBoxVuoti As Boolean, _
                                         ByVal NomeServer As String, _
                                         ByVal NomeDatabase As String, _
                                         ByVal ConnectionTimeOut As Int16, _
                                         ByVal SIDOrganizzazione As Guid, _
                                         ByVal SIDTipoProblema1 As Guid, _
                                         ByVal SIDTipoProblema2 As Guid, _
                                         ByVal SIDTipoProblema3 As Guid, _
                                         ByVal SIDTipoGruppoSupporto1SelezionatoIniziale As Guid, _
                                         ByVal SIDTipoGruppoSupporto2SelezionatoIniziale As Guid, _
                                         ByVal SIDGruppoSupportoSelezionatoIniziale As Guid, _
                                         ByVal TipoSelezioneControllo As TipoAutorizzazioneGruppoSupporto)

        InizializzaControllo(TipoconfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)

        SwControlloMaiRenderizzato_inherited = True

        Me.SIDOrganizzazione_inherited = SIDOrganizzazione
        ' The loaders and checks test only SIDTipoProblema1. When it is GUID_NULLO, the
        ' authorization column becomes the constant 1 and the other two problem types are never
        ' sent, whatever they hold.
        Me.SIDTipoProblema1_inherited = SIDTipoProblema1
        Me.SIDTipoProblema2_inherited = SIDTipoProblema2
        Me.SIDTipoProblema3_inherited = SIDTipoProblema3
        Me.SIDTipoGruppoSupporto1SelezionatoIniziale = SIDTipoGruppoSupporto1SelezionatoIniziale
        Me.SIDTipoGruppoSupporto2SelezionatoIniziale = SIDTipoGruppoSupporto2SelezionatoIniziale
        Me.SIDGruppoSupportoSelezionatoIniziale = SIDGruppoSupportoSelezionatoIniziale

        ' Chooses which of the three authorization functions and which per-mode flag the loaders
        ' use. The three checks called from ModificaTipoProblemaInChiamataCorrente do not read it;
        ' they always use the assignment function and the assignment flag.
        Me.TipoSelezioneControllo = TipoSelezioneControllo

        Me.SwMostraElementiNonAutorizzati_inherited = SwMostraElementiNonAutorizzati
        ' "Only necessary" narrows which unauthorized entries are shown, so it has no meaning when
        ' they are hidden, and it is forced False.
        If Me.SwMostraElementiNonAutorizzati_inherited Then
            ' Example: with SwMostraElementiNonAutorizzati True and this argument True, an
            ' unauthorized row is listed only when it holds the requested SID. With this argument
            ' False, every unauthorized row is listed and marked with the forbidden icon.
            Me.SwMostraSoloElementiNonAutorizzatiNecessari_inherited = SwMostraSoloElementiNonAutorizzatiNecessari
        Else
            Me.SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False
        End If

        Me.SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti

        ResettaImageComboBox()

    End Sub

    ''' <summary>
    ''' Loads from a stored call identified by organization, call type, reference year and call
    ''' number. CaricaDatiChiamata reads the problem types, the initial SIDs and the object, then
    ''' the per-mode flags and the object defaults, so this is the only overload that refreshes
    ''' every authorization input. As with the other overloads, the combos stay empty until
    ''' Renderizza.
    ''' </summary>
    Public Sub CaricaDatiConChiamata(ByVal TipoconfigurazioneControllo As TipoConfigurazioneControllo, _
                                     ByVal SwMostraMessaggiErrore As Boolean, _
                                     ByVal SwMostraElementiNonAutorizzati As Boolean, _
                                     ByVal SwMostraSoloElementiNonAutorizzatiNecessari As Boolean, _
                                     ByVal SwConsentiComboBoxVuoti As Boolean, _
                                     ByVal NomeServer As String, _
                                     ByVal NomeDatabase As String, _
                                     ByVal ConnectionTimeOut As Int16, _
                                     ByVal SIDOrganizzazione As Guid, _
                                     ByVal SIDTipoChiamata As Guid, _
                                     ByVal AnnoRiferimento As Int16, _
                                     ByVal NumeroChiamata As Int32, _
                                     ByVal TipoSelezioneControllo As TipoAutorizzazioneGruppoSupporto)

        InizializzaControllo(TipoconfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)

        SwControlloMaiRenderizzato_inherited = True

        Me.SIDOrganizzazione_inherited = SIDOrganizzazione
        ' Together with the organization, these three values form the key of the call row.
        ' CaricaDatiChiamata embeds them in the WHERE clause of each of its three candidate
        ' queries.
        Me.SIDTipoChiamata_inherited = SIDTipoChiamata
        Me.AnnoRiferimento_inherited = AnnoRiferimento
        Me.NumeroChiamata_inherited = NumeroChiamata

        ' Must run after the organization, call type, year and call number are set, because its
        ' queries filter on them. It supplies the problem types and the initial selection that the
        ' other overloads take as arguments.
        CaricaDatiChiamata()

        ' Set after the call row is read, because the row carries no mode. The argument alone
        ' decides which authorization function the next Renderizza uses.
        Me.TipoSelezioneControllo = TipoSelezioneControllo

        Me.SwMostraElementiNonAutorizzati_inherited = SwMostraElementiNonAutorizzati
        ' Same rule as in CaricaDatiConTipoProblema: the "only necessary" flag is kept only while
        ' unauthorized entries are shown at all; otherwise it is stored as False.
        If Me.SwMostraElementiNonAutorizzati_inherited Then
            Me.SwMostraSoloElementiNonAutorizzatiNecessari_inherited = SwMostraSoloElementiNonAutorizzatiNecessari
        Else
            Me.SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False
        End If

        Me.SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti

        ' The combos are emptied last, after CaricaDatiChiamata has replaced the problem types and
        ' the initial SIDs that the next Renderizza will select.
        ResettaImageComboBox()

    End Sub

    ''' <summary>
    ''' Switches the authorization mode among assignment, closure and approval. While a load is in
    ''' progress, only the mode is stored.
    ''' </summary>
    Public Sub CambiaTipoSelezioneGruppoSupporto(ByVal TipoSelezioneControllo As TipoAutorizzazioneGruppoSupporto)

        ' These locals hold the selection seen before the mode change, so the event further down
        ' is raised only when the reload actually moved a SID.
        Dim SIDTipoGruppoSupport1SelezionatoIniziale As Guid
        Dim SIDTipoGruppoSupport2SelezionatoIniziale As Guid
        Dim SIDGruppoSupporto As Guid

        ' Stored before anything is reloaded, so the loaders called below already pick the new
        ' mode's function and per-mode flag when they build their queries.
        Me.TipoSelezioneControllo = TipoSelezioneControllo

        ' Read through the Selezionato properties. Before the first render these are therefore the
        ' stored initial SIDs, not the combo values.
        SIDTipoGruppoSupport1SelezionatoIniziale = Me.SIDTipoGruppoSupporto1Selezionato
        SIDTipoGruppoSupport2SelezionatoIniziale = Me.SIDTipoGruppoSupporto2Selezionato
        SIDGruppoSupporto = Me.SIDGruppoSupportoSelezionato

        ' During a load the combos are not filled here, so only the not-rendered flag is set. The
        ' Selezionato properties keep returning the initial SIDs, and the next Renderizza loads
        ' the combos under the new mode.
        If SwControlloInCaricamento_inherited Then
            SwControlloMaiRenderizzato_inherited = True
        End If

        If Not SwControlloInCaricamento_inherited Then

            ' A mode change counts as an unsaved edit even when every SID ends up the same,
            ' because the flag is set before the reload and the comparison.
            MyBase.SwControlloModificatoMaNonSalvato_inherited = True

            ' No SID is requested at any level, so each level falls back to its first listed entry
            ' or to no selection, depending on SwConsentiComboBoxVuoti.
            CaricaControlli_Livello1(GUID_NULLO, GUID_NULLO, GUID_NULLO)

            ' The event is raised only when at least one of the three SIDs differs from the values
            ' captured above.
            If SIDTipoGruppoSupport1SelezionatoIniziale <> Me.SIDTipoGruppoSupporto1Selezionato Or _
               SIDTipoGruppoSupport2SelezionatoIniziale <> Me.SIDTipoGruppoSupporto2Selezionato Or _
               SIDGruppoSupporto <> Me.SIDGruppoSupportoSelezionato Then
                ' The reload ran under the loading flag, so the combos' own change handlers stayed
                ' silent and this is the only notification. Example: level 1 was the second entry.
                ' After the reload with SwConsentiComboBoxVuoti False, index 0 is selected, its
                ' SID differs, and the event fires.
                EseguiEventoClasseBaseValoriModificati()
            End If


        End If

    End Sub

    ''' <summary>
    ''' Applies new problem types to the current selection. It rereads the per-mode flags and the
    ''' object's default SIDs for the new types, then runs the three assignment checks top down. The
    ''' checks compare the stored selection with the authorized rows and may write replacements into
    ''' the initial SIDs. The combos show the result only after the next Renderizza, which finds the
    ''' not-rendered flag set and selects those stored values.
    ''' </summary>
    Public Sub ModificaTipoProblemaInChiamataCorrente(ByVal SIDTipoProblema1 As Guid, _
                                                      ByVal SIDTipoProblema2 As Guid, _
                                                      ByVal SIDTipoProblema3 As Guid)

        ' Stored before the checks run, because both the shared readers below and the
        ' authorization functions inside the checks read these fields.
        Me.SIDTipoProblema1_inherited = SIDTipoProblema1
        Me.SIDTipoProblema2_inherited = SIDTipoProblema2
        Me.SIDTipoProblema3_inherited = SIDTipoProblema3

        ' Cleared so that each problem-type change can show one message and make one replacement.
        ' Within this pass the first failing level sets it again and silences the levels after it.
        SwStoppaMessaggiDiErroreSuccessivi = False
        ' On a rendered control the current selection becomes the stored initial SIDs. With the
        ' flag set, the Selezionato properties return them. The checks below compare against
        ' those values and may overwrite them with the first authorized entry. The next
        ' Renderizza loads the combos from the overwritten values.
        If Not SwControlloMaiRenderizzato_inherited Then
            Me.SIDTipoGruppoSupporto1SelezionatoIniziale = Me.SIDTipoGruppoSupporto1Selezionato
            Me.SIDTipoGruppoSupporto2SelezionatoIniziale = Me.SIDTipoGruppoSupporto2Selezionato
            Me.SIDGruppoSupportoSelezionatoIniziale = Me.SIDGruppoSupportoSelezionato
        End If
        SwControlloMaiRenderizzato_inherited = True

        ' Rereads, for the new problem types, the per-mode flags. These let the object's default
        ' support group count as authorized even when the authorization function denies it.
        ModuliComuni_inherited.LeggiAutorizzazioniGruppoSupportoTipoProblema350(Me.NomeServer_inherited, _
                                                                      Me.NomeDatabase_inherited, _
                                                                      Me.ConnectionTimeOut_inherited, _
                                                                      Me.SIDOrganizzazione_inherited, _
                                                                      Me.SIDTipoProblema1_inherited, _
                                                                      Me.SIDTipoProblema2_inherited, _
                                                                      Me.SIDTipoProblema3_inherited, _
                                                                      Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione, _
                                                                      Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura, _
                                                                      Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione)

        ' TipoOggetto and SIDOggetto are the values read by CaricaDatiChiamata. Only the object's
        ' default support-group SIDs are reread here. After the other CaricaDati overloads, these
        ' two fields hold their current values.
        ModuliComuni_inherited.LeggiValoriGruppiSupportoPredefinitiPerOggetto350(Me.NomeServer_inherited, _
                                                                       Me.NomeDatabase_inherited, _
                                                                       Me.ConnectionTimeOut_inherited, _
                                                                       Me.SIDOrganizzazione_inherited, _
                                                                       Me.TipoOggetto, _
                                                                       Me.SIDOggetto, _
                                                                       Me.SIDTipoGruppoSupporto1PredefinitoSuOggetto, _
                                                                       Me.SIDTipoGruppoSupporto2PredefinitoSuOggetto, _
                                                                       Me.SIDGruppoSupportoPredefinitoSuOggetto)


        ' Levels are checked top down, and a level is checked here only after its parent passed.
        ' Any failure marks the control modified and empties all three combos. They stay empty
        ' until Renderizza is called again.
        If ControllaSIDTipoGruppoSupporto1AutorizzatoPerNuovoTipoProblema(True) Then
            ' Level 2 is checked here only after level 1 passed. When level 1 fails and stores a
            ' replacement, the level-1 check has already run the lower checks itself, and this
            ' branch is skipped.
            If ControllaSIDTipoGruppoSupporto2AutorizzatoPerNuovoTipoProblema(True) Then
                If Not ControllaSIDGruppoSupportoAutorizzatoPerNuovoTipoProblema(True) Then
                    MyBase.SwControlloModificatoMaNonSalvato_inherited = True
                    ResettaImageComboBox()
                End If
            Else
                MyBase.SwControlloModificatoMaNonSalvato_inherited = True
                ResettaImageComboBox()
            End If
        Else
            ' Example: the new problem types authorize no level-1 type at all. The level-1 check
            ' returns False without a replacement, the combos are emptied here, and the next
            ' Renderizza loads them from the unchanged initial SIDs.
            MyBase.SwControlloModificatoMaNonSalvato_inherited = True
            ResettaImageComboBox()
        End If

    End Sub

    ''' <summary>
    ''' Prepares the texts, label colours and tab order when the control is loaded. No data is read
    ''' here; that waits for a CaricaDati overload followed by Renderizza.
    ''' </summary>
    Private Sub ControlloCondizionatoEreditatoSupportoInterno350_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim i As Int32

        ' Runs before the colour and tab-order changes. It only replaces the label texts with
        ' resource strings and touches no combo.
        GlobalizzaControlli()

        ' The designer gives the labels a colored background. At run time it is replaced with
        ' Transparent, so the color shows only in the designer.
        LabelDescrizioneTipoGruppoSupporto1.BackColor = Color.Transparent
        LabelDescrizioneTipoGruppoSupporto2.BackColor = Color.Transparent
        LabelDescrizioneGruppoSupporto.BackColor = Color.Transparent

        ' The tab order is reset from top to bottom. The designer values would put the group combo
        ' (146) before the level-1 combo (150).
        i = 0
        ImageComboBoxTipiGruppoSupporto1.TabIndex = i
        i += 1
        TextBoxNoteTipoGruppoSupporto1.TabIndex = i
        i += 1
        ImageComboBoxTipiGruppoSupporto2.TabIndex = i
        i += 1
        TextBoxNoteTipoGruppoSupporto2.TabIndex = i
        i += 1
        ImageComboBoxGruppiSupporto.TabIndex = i
        i += 1
        TextBoxNoteGruppoSupporto.TabIndex = i

    End Sub

    Private Sub ImageComboTipiGruppoSupporto1_Load(sender As Object, e As EventArgs) Handles ImageComboBoxTipiGruppoSupporto1.Load

    End Sub

    Private Sub ImageComboTipiGruppoSupporto1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboBoxTipiGruppoSupporto1.SelectedIndexChanged


        ' Selection changes made while loading come from code, not the user. They must not mark
        ' the control modified or cascade again.
        If Not SwControlloInCaricamento_inherited Then

            ' Marked before the reload. The reload's own selection changes run under the loading
            ' flag and are ignored by the handlers, so nothing else would mark this change.
            MyBase.SwControlloModificatoMaNonSalvato_inherited = True

            ' Level 2 is reloaded with no requested SID. The old level-2 choice belonged to
            ' another parent and is not carried over.
            CaricaControlli_Livello2(Me.SIDTipoGruppoSupporto1Selezionato, GUID_NULLO, GUID_NULLO)

            ' Raised after the reload, so listeners read the new lower-level values.
            EseguiEventoClasseBaseValoriModificati()

        End If

    End Sub

    Private Sub ImageComboTipiGruppoSupporto2_Load(sender As Object, e As EventArgs) Handles ImageComboBoxTipiGruppoSupporto2.Load

    End Sub

    ''' <summary>
    ''' Reacts to level-2 changes. Only the group list is rebuilt; levels 1 and 2 keep their items.
    ''' </summary>
    Private Sub ImageComboTipiGruppoSupporto2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboBoxTipiGruppoSupporto2.SelectedIndexChanged

        If Not SwControlloInCaricamento_inherited Then

            MyBase.SwControlloModificatoMaNonSalvato_inherited = True

            ' The level-1 SID is read back through the property, so after a render the group query
            ' filters on the pair now shown. The previous group choice is not carried over to the
            ' new pair.
            CaricaControlli_Livello3(Me.SIDTipoGruppoSupporto1Selezionato, Me.SIDTipoGruppoSupporto2Selezionato, GUID_NULLO)

            ' Raised after the group list is rebuilt, so listeners read the new group SID together
            ' with the new level-2 SID.
            EseguiEventoClasseBaseValoriModificati()

        End If

    End Sub

    Private Sub ImageComboGruppiSupporto_Load(sender As Object, e As EventArgs) Handles ImageComboBoxGruppiSupporto.Load

    End Sub

    ''' <summary>
    ''' The group is the last level, so only its notes and the enabled state are refreshed.
    ''' </summary>
    Private Sub ImageComboGruppiSupporto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboBoxGruppiSupporto.SelectedIndexChanged

        If Not SwControlloInCaricamento_inherited Then

            MyBase.SwControlloModificatoMaNonSalvato_inherited = True

            ' No reload happens at this level, so the group notes are refreshed directly;
            ' otherwise they would keep the previous group's text.
            ControllaValorizzazioneControllo()

            ' Re-evaluated here because, in the ENABLED configuration, each combo's Enabled state
            ' depends on whether it has a selection.
            ControllaVisualizzazioneControllo()

            ' Raised last, after the notes and the enabled state already reflect the new group.
            EseguiEventoClasseBaseValoriModificati()

        End If

    End Sub

    ''' <summary>
    ''' Called once from the Load handler. It changes only label texts and leaves the combo contents
    ''' alone.
    ''' </summary>
    Private Sub GlobalizzaControlli()

        ' Label texts come from the resources and replace the designer text.
        LabelDescrizioneTipoGruppoSupporto1.Text = My.Resources.Tipo_di_gruppo_di_supporto_di_primo_livello
        LabelDescrizioneTipoGruppoSupporto2.Text = My.Resources.Tipo_di_gruppo_di_supporto_di_secondo_livello
        LabelDescrizioneGruppoSupporto.Text = My.Resources.Gruppo_di_supporto

    End Sub

    ''' <summary>
    ''' Empties all three lists under the loading flag. It is used by every CaricaDati overload, and
    ''' by ModificaTipoProblemaInChiamataCorrente when a check fails.
    ''' </summary>
    Private Sub ResettaImageComboBox()

        ' Any SelectedIndexChanged raised while clearing is ignored by the handlers, so clearing
        ' neither marks the control modified nor triggers a cascade.
        SwControlloInCaricamento_inherited = True

        ImageComboBoxTipiGruppoSupporto1.Items.Clear()
        ImageComboBoxTipiGruppoSupporto2.Items.Clear()
        ImageComboBoxGruppiSupporto.Items.Clear()

        ' Cleared again before returning, so the handlers react to later user changes. The notes
        ' boxes are not emptied here; they keep the text of the last selection until a loader
        ' refreshes them.
        SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' Rebuilds all three levels from the requested SIDs. Each lower loader gets its parent SID
    ''' through the Selezionato property. Once Renderizza has cleared the not-rendered flag, that is
    ''' the combo's selection, so when the requested level-1 SID is not listed, the children of the
    ''' fallback entry are loaded instead.
    ''' </summary>
    Private Sub CaricaControlli_Livello1(ByVal SIDTipoGruppoSupporto1Iniziale As Guid, _
                                         ByVal SIDTipoGruppoSupporto2Iniziale As Guid, _
                                         ByVal SIDGruppoSupportoIniziale As Guid)

        ' The flag covers the whole cascade. Every SelectedIndex set by the loaders would
        ' otherwise re-enter the handlers and reload lower levels twice. It must be cleared on
        ' every exit, or the handlers stop reacting to the user.
        SwControlloInCaricamento_inherited = True

        ' Loaded first, because the level-2 and group queries filter on the level-1 SID that this
        ' loader leaves selected.
        CaricaImageComboBoxTipiGruppoSupporto1(SIDTipoGruppoSupporto1Iniziale)

        ' Lower levels are loaded only when the parent has a selection; otherwise they are cleared
        ' so no list from a previous parent remains. Example: with SwConsentiComboBoxVuoti True
        ' and no matching level-1 SID, level 1 is at -1 and level 2 and the group are empty.
        If ImageComboBoxTipiGruppoSupporto1.SelectedItem IsNot Nothing Then
            CaricaImageComboBoxTipiGruppoSupporto2(SIDTipoGruppoSupporto1Selezionato, SIDTipoGruppoSupporto2Iniziale)

            If ImageComboBoxTipiGruppoSupporto2.SelectedItem IsNot Nothing Then
                CaricaImageComboBoxGruppiSupporto(SIDTipoGruppoSupporto1Selezionato, SIDTipoGruppoSupporto2Selezionato, SIDGruppoSupportoIniziale)
            Else
                ImageComboBoxGruppiSupporto.Items.Clear()
            End If
        Else
            ImageComboBoxTipiGruppoSupporto2.Items.Clear()
            ImageComboBoxGruppiSupporto.Items.Clear()
        End If

        ' Runs once, after all levels are loaded. It refreshes the notes from the new selections,
        ' and the enabled state follows.
        ControllaValorizzazioneControllo()

        ControllaVisualizzazioneControllo()

        SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' Used when level 1 changes. It leaves level 1 as it is and rebuilds level 2 and the group.
    ''' </summary>
    Private Sub CaricaControlli_Livello2(ByVal SIDTipoGruppoSupporto1Iniziale As Guid, _
                                                     ByVal SIDTipoGruppoSupporto2Iniziale As Guid, _
                                                     ByVal SIDGruppoSupportoIniziale As Guid)

        ' Set for the same reason as in CaricaControlli_Livello1: the level-2 and group loaders
        ' set SelectedIndex, which would otherwise re-enter the handlers.
        SwControlloInCaricamento_inherited = True

        ' The level-1 SID comes from the caller, which reads it from the combo. It filters the
        ' query and is copied into each level-2 Tag unchanged.
        CaricaImageComboBoxTipiGruppoSupporto2(SIDTipoGruppoSupporto1Iniziale, SIDTipoGruppoSupporto2Iniziale)

        ' SelectedItem is Nothing both when the list is empty and when SwConsentiComboBoxVuoti
        ' left the combo at -1. In either case the group level is cleared.
        If ImageComboBoxTipiGruppoSupporto2.SelectedItem IsNot Nothing Then
            CaricaImageComboBoxGruppiSupporto(SIDTipoGruppoSupporto1Selezionato, SIDTipoGruppoSupporto2Selezionato, SIDGruppoSupportoIniziale)
        Else
            ' Without a level-2 selection, the group list that belonged to the previous level-2
            ' type is removed, so no stale group stays selectable.
            ImageComboBoxGruppiSupporto.Items.Clear()
        End If
        
        ' Runs once, after both levels are rebuilt. The level-1 notes are refreshed too, but they
        ' do not change because level 1 was not reloaded.
        ControllaValorizzazioneControllo()

        ControllaVisualizzazioneControllo()

        SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' Used when level 2 changes. It rebuilds only the group list.
    ''' </summary>
    Private Sub CaricaControlli_Livello3(ByVal SIDTipoGruppoSupporto1Iniziale As Guid, _
                                                     ByVal SIDTipoGruppoSupporto2Iniziale As Guid, _
                                                     ByVal SIDGruppoSupportoIniziale As Guid)

        ' Guards the group reload the same way. Here only the SelectedIndex changes made inside
        ' the group loader could reach the handlers.
        SwControlloInCaricamento_inherited = True

        ' No Else branch is needed: the group loader itself clears the combo once its connection
        ' opens, whatever rows come back.
        CaricaImageComboBoxGruppiSupporto(SIDTipoGruppoSupporto1Iniziale, SIDTipoGruppoSupporto2Iniziale, SIDGruppoSupportoIniziale)

        ControllaValorizzazioneControllo()

        ControllaVisualizzazioneControllo()

        SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' Fills the level-1 combo for the organization. The query's fourth column is the authorization
    ''' bit: authorized rows get the normal icon, and unauthorized rows are added with the forbidden
    ''' icon only when the display flags allow it. The selection and any warning are applied at the
    ''' end, after the connection is closed.
    ''' </summary>
    Private Sub CaricaImageComboBoxTipiGruppoSupporto1(ByVal SIDTipoGruppoSupporto1DaSelezionare As Guid)

        Dim DBConnection As SqlConnection
        Dim DBCommand As SqlCommand
        Dim DBDataReader As SqlDataReader = Nothing
        Dim DBL43SQL As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDTipoGruppoSupporto1 As Guid
        Dim DescrizioneTipoGruppoSupporto1 As String = ""
        Dim NoteTipoGruppoSupporto1 As String = ""
        Dim OggettoGruppoSupporto As OggettoGruppoSupporto
        Dim ImageControlItem As ImageControlItem
        ' Stays -1 unless an added row carries the requested SID. The final block uses -1 to
        ' choose the fallback.
        Dim IndiceConSelezione As Int32 = -1
        Dim IndiceCorrente As Int32 = 0
        ' Becomes True as soon as any row is added, authorized or not. With no added row and no
        ' error, the end of the method shows the empty-level warning instead of selecting
        ' anything.
        Dim SwDatiTrovati As Boolean = False
        ' Assigned inside the mode Select. It stays False when no problem type is set, so in that
        ' case only the constant authorization column admits rows.
        Dim SwAutorizzazionePredefinita As Boolean = False

        ' Each loader opens its own connection and runs both of its queries on it in sequence. The
        ' connection is closed at the end of the branch where Open succeeded.
        DBConnection = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))
        Try
            DBConnection.Open()
        Catch myException As Exception
            SwErrore = True
            MessaggioErrore = myException.Message
        End Try

        If Not SwErrore Then

            ' The combo is emptied only after the connection has opened. If Open fails, the
            ' previous items and selection stay, and only the message below is shown.
            ImageComboBoxTipiGruppoSupporto1.Clear()

            ' Enabled is forced True while loading. ControllaVisualizzazioneControllo sets the
            ' final state once all levels are loaded.
            ImageComboBoxTipiGruppoSupporto1.Enabled = True

            ' The list is built by two queries. The first fetches the single row whose SID is
            ' GUID_SISTEMA; the second fetches every other row, ordered by description. This keeps
            ' the system entry at index 0 whenever it is listed, so the fallback SelectedIndex = 0
            ' below picks it.
            DBL43SQL = "Select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1,"

            ' With no problem type (SIDTipoProblema1 = GUID_NULLO), the fourth column is the
            ' constant 1, so every row is authorized and nothing is marked. Otherwise the function
            ' chosen by TipoSelezioneControllo decides, and SwAutorizzazionePredefinita takes the
            ' flag for the same mode.
            If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then

                ' The three functions take the same seven arguments. Only the function name, and
                ' the flag copied into SwAutorizzazionePredefinita, change with the mode.
                Select Case TipoSelezioneControllo
                    Case TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE
                        DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePredefinita = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione
                    Case TipoAutorizzazioneGruppoSupporto.CHIUSURA
                        DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePredefinita = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura
                    Case TipoAutorizzazioneGruppoSupporto.APPROVAZIONE
                        DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePredefinita = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione
                End Select

                ' All three problem-type SIDs are passed, even when the second or the third is
                ' GUID_NULLO. Only the first decides whether the function is called at all.
                DBL43SQL &= "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                DBL43SQL &= "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                DBL43SQL &= "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                ' At level 1 the row's own level-1 SID is passed, with GUID_NULLO for level 2 and
                ' the group, so the function is asked about the type alone.
                DBL43SQL &= "         SIDTipoGruppoSupporto1,"
                DBL43SQL &= "         '" & GUID_NULLO.ToString & "',"
                DBL43SQL &= "         '" & GUID_NULLO.ToString & "')"

            Else
                DBL43SQL &= "   cast(1 as bit)"
            End If

            DBL43SQL &= " from TipiGruppoSupporto1"
            ' Guid.ToString gives the hyphenated text form. The query compares it, inside
            ' single-quoted literals, with the uniqueidentifier columns.
            DBL43SQL &= " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"
            ' Only the first row of this result is read, with one Read and no loop, so this query
            ' contributes at most one item.
            DBL43SQL &= "   and SIDTipoGruppoSupporto1 = '" & GUID_SISTEMA.ToString & "'"

            ' Reset before each ExecuteReader, so after a failure only the query that threw sets
            ' it again.
            SwErrore = False
            DBCommand = New SqlCommand(DBL43SQL, DBConnection)
            Try
                DBDataReader = DBCommand.ExecuteReader()
            Catch myerror As Exception
                SwErrore = True
                MessaggioErrore = myerror.Message
            End Try

            If Not SwErrore Then

                With DBDataReader
                    ' With no system row, HasRows is False and nothing is added, so the sorted
                    ' rows start at index 0.
                    If .HasRows Then

                        .Read()

                        ' Columns are read by ordinal: 0 SID, 1 description, 2 notes, 3
                        ' authorization bit. Reordering the select list breaks these reads, and
                        ' GetString throws if description or notes is NULL.
                        Dim i As Int32 = 0

                        SIDTipoGruppoSupporto1 = .GetGuid(i) : i += 1
                        DescrizioneTipoGruppoSupporto1 = .GetString(i).Trim() : i += 1
                        NoteTipoGruppoSupporto1 = .GetString(i).Trim() : i += 1
                        ' A row is authorized when the function returns 1. It is also authorized
                        ' when it is the object's default level-1 type and the current mode's flag
                        ' allows the object default.
                        If .GetBoolean(i) Or _
                           (SwAutorizzazionePredefinita And _
                            Me.SIDTipoGruppoSupporto1PredefinitoSuOggetto = SIDTipoGruppoSupporto1) Then
                            SwDatiTrovati = True
                            ' The arguments are three SIDs, three descriptions and three notes,
                            ' each triple in level order. A level-1 item fills only the level-1
                            ' slots and passes GUID_NULLO or empty strings for the rest.
                            OggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                                                              GUID_NULLO, _
                                                                              GUID_NULLO, _
                                                                              DescrizioneTipoGruppoSupporto1, _
                                                                              "", _
                                                                              "", _
                                                                              NoteTipoGruppoSupporto1, _
                                                                              "", _
                                                                              "")
                            ImageControlItem = New ImageControlItem
                            ' The icon is fetched from the shared dynamic image list at the index
                            ' that IndexOfKey returns for the level-1 key. Authorized entries use
                            ' this key; unauthorized ones use the _VIETATO key.
                            ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1))
                            ImageControlItem.Text = DescrizioneTipoGruppoSupporto1
                            ImageControlItem.Tag = OggettoGruppoSupporto
                            ImageComboBoxTipiGruppoSupporto1.AddItem(ImageControlItem)
                            ' Compared only for rows that are added. A requested SID whose row is
                            ' filtered out leaves IndiceConSelezione at -1 and triggers the
                            ' fallback.
                            If SIDTipoGruppoSupporto1 = (SIDTipoGruppoSupporto1DaSelezionare) Then
                                IndiceConSelezione = IndiceCorrente
                            End If
                            ' IndiceCorrente counts only added items and continues across both
                            ' queries, so it equals the combo index. Example: the system row is
                            ' added (0), "Hardware" is skipped, "Rete" is added (1). If "Rete" is
                            ' the SID to select, IndiceConSelezione becomes 1.
                            IndiceCorrente += 1
                        ElseIf SwMostraElementiNonAutorizzati_inherited AndAlso _
                               (Not SwMostraSoloElementiNonAutorizzatiNecessari_inherited Or _
                               (SwMostraSoloElementiNonAutorizzatiNecessari_inherited And SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1DaSelezionare)) Then
                            ' This branch handles unauthorized rows. A row is listed here only
                            ' when SwMostraElementiNonAutorizzati is on and either all such rows
                            ' are wanted or this is the row to select. The condition reduces to
                            ' Not SwMostraSoloElementiNonAutorizzatiNecessari Or SID match. Rows
                            ' failing it are skipped and do not advance IndiceCorrente.
                            SwDatiTrovati = True
                            OggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                                                              GUID_NULLO, _
                                                                              GUID_NULLO, _
                                                                              DescrizioneTipoGruppoSupporto1, _
                                                                              "", _
                                                                              "", _
                                                                              NoteTipoGruppoSupporto1, _
                                                                              "", _
                                                                              "")
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO))
                            ' The text is the description followed by the NON_AUTORIZZATO resource
                            ' in lower case, in parentheses. The Tag carries the same data as an
                            ' authorized entry, so the selection properties cannot tell the two
                            ' apart.
                            ImageControlItem.Text = DescrizioneTipoGruppoSupporto1 & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                            ImageControlItem.Tag = OggettoGruppoSupporto
                            ImageComboBoxTipiGruppoSupporto1.AddItem(ImageControlItem)
                            If SIDTipoGruppoSupporto1 = (SIDTipoGruppoSupporto1DaSelezionare) Then
                                IndiceConSelezione = IndiceCorrente
                            End If
                            IndiceCorrente += 1
                        End If

                    End If
                    ' Each reader is closed before the next ExecuteReader on the same connection.
                    ' A SqlConnection without MARS allows only one open reader.
                    .Close()
                End With

                ' The second query repeats the select list and the authorization column of the
                ' first. Its WHERE excludes the system row, and its ORDER BY sorts by description.
                DBL43SQL = "Select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1, NoteTipoGruppoSupporto1,"

                ' Tested again on the same fields, so the column list matches the first query and
                ' SwAutorizzazionePredefinita receives the same value.
                If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then

                    Select Case TipoSelezioneControllo
                        Case TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE
                            DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePredefinita = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione
                        Case TipoAutorizzazioneGruppoSupporto.CHIUSURA
                            DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePredefinita = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura
                        Case TipoAutorizzazioneGruppoSupporto.APPROVAZIONE
                            DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePredefinita = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione
                    End Select

                    DBL43SQL &= "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                    DBL43SQL &= "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                    DBL43SQL &= "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                    DBL43SQL &= "         SIDTipoGruppoSupporto1,"
                    DBL43SQL &= "         '" & GUID_NULLO.ToString & "',"
                    DBL43SQL &= "         '" & GUID_NULLO.ToString & "')"

                Else
                    DBL43SQL &= "   cast(1 as bit)"
                End If

                DBL43SQL &= " from TipiGruppoSupporto1"
                DBL43SQL &= " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"
                DBL43SQL &= "   and SIDTipoGruppoSupporto1 <> '" & GUID_SISTEMA.ToString & "'"
                ' The sort applies only to non-system rows. The system row, if listed, already
                ' sits at index 0 from the first query.
                DBL43SQL &= " order by DescrizioneTipoGruppoSupporto1"

                SwErrore = False
                DBCommand = New SqlCommand(DBL43SQL, DBConnection)
                Try
                    DBDataReader = DBCommand.ExecuteReader()
                Catch myerror As Exception
                    SwErrore = True
                    MessaggioErrore = myerror.Message
                End Try

                If Not SwErrore Then

                    With DBDataReader
                        If .HasRows Then

                            ' The loop body repeats the first query's per-row logic for every
                            ' sorted row, with IndiceCorrente carried over from the first query.
                            While .Read

                                Dim i As Int32 = 0

                                SIDTipoGruppoSupporto1 = .GetGuid(i) : i += 1
                                DescrizioneTipoGruppoSupporto1 = .GetString(i).Trim() : i += 1
                                NoteTipoGruppoSupporto1 = .GetString(i).Trim() : i += 1
                                ' Example: in assignment mode the function returns 0 for "Rete",
                                ' the assignment flag is True, and "Rete" is the object's default
                                ' level-1 type. The row is listed as authorized, with the normal
                                ' icon and no suffix.
                                If .GetBoolean(i) Or _
                                   (SwAutorizzazionePredefinita And _
                                    Me.SIDTipoGruppoSupporto1PredefinitoSuOggetto = SIDTipoGruppoSupporto1) Then
                                    SwDatiTrovati = True
                                    OggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                                                                      GUID_NULLO, _
                                                                                      GUID_NULLO, _
                                                                                      DescrizioneTipoGruppoSupporto1, _
                                                                                      "", _
                                                                                      "", _
                                                                                      NoteTipoGruppoSupporto1, _
                                                                                      "", _
                                                                                      "")
                                    ImageControlItem = New ImageControlItem
                                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1))
                                    ImageControlItem.Text = DescrizioneTipoGruppoSupporto1
                                    ImageControlItem.Tag = OggettoGruppoSupporto
                                    ImageComboBoxTipiGruppoSupporto1.AddItem(ImageControlItem)
                                    If SIDTipoGruppoSupporto1 = (SIDTipoGruppoSupporto1DaSelezionare) Then
                                        IndiceConSelezione = IndiceCorrente
                                    End If
                                    IndiceCorrente += 1
                                ElseIf SwMostraElementiNonAutorizzati_inherited AndAlso _
                                       (Not SwMostraSoloElementiNonAutorizzatiNecessari_inherited Or _
                                       (SwMostraSoloElementiNonAutorizzatiNecessari_inherited And SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1DaSelezionare)) Then
                                    SwDatiTrovati = True
                                    OggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1, _
                                                                                      GUID_NULLO, _
                                                                                      GUID_NULLO, _
                                                                                      DescrizioneTipoGruppoSupporto1, _
                                                                                      "", _
                                                                                      "", _
                                                                                      NoteTipoGruppoSupporto1, _
                                                                                      "", _
                                                                                      "")
                                    ImageControlItem = New ImageControlItem
                                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO))
                                    ImageControlItem.Text = DescrizioneTipoGruppoSupporto1 & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                    ImageControlItem.Tag = OggettoGruppoSupporto
                                    ImageComboBoxTipiGruppoSupporto1.AddItem(ImageControlItem)
                                    If SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1DaSelezionare Then
                                        IndiceConSelezione = IndiceCorrente
                                    End If
                                    IndiceCorrente += 1
                                End If

                            End While

                        End If
                        ' Closed before DBConnection.Close below, so no reader is left open on the
                        ' connection.
                        .Close()
                    End With

                Else

                    'In questo caso si ha accesso negato ai dati dal backend o un errore di altro tipo
                    ImageControlItem = New ImageControlItem
                    ' When a query fails, a single ACCESSO_NEGATO item without a Tag is added and
                    ' selected so the combo shows the failure. SwErrore stays True, so no
                    ' selection rule runs below and the error text is shown if
                    ' SwMostraMessaggiErrore is set.
                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO))
                    ' The placeholder is appended after any system row that the first query added.
                    ' When that row exists, index 0 is the system row and the placeholder follows
                    ' it.
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboBoxTipiGruppoSupporto1.AddItem(ImageControlItem)
                    ' These loaders run only inside the CaricaControlli methods, which hold the
                    ' loading flag, so the change event raised by this selection is ignored by the
                    ' handler.
                    ImageComboBoxTipiGruppoSupporto1.SelectedIndex = 0
                End If

            Else

                'In questo caso si ha accesso negato ai dati dal backend o un errore di altro tipo
                ImageControlItem = New ImageControlItem
                ' Reached when the system-row query fails. The sorted query is not attempted, and
                ' the placeholder is the only item because the combo was cleared after Open.
                ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO))
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiGruppoSupporto1.AddItem(ImageControlItem)
                ImageComboBoxTipiGruppoSupporto1.SelectedIndex = 0
            End If
            ' Closed only on the branch where Open succeeded. When Open fails there is nothing to
            ' close, and the combo keeps its previous items.
            DBConnection.Close()
        End If

        ' On success the requested SID wins if it was listed. Otherwise SwConsentiComboBoxVuoti
        ' chooses between no selection (-1) and the first entry, which is the system row when that
        ' row is listed.
        If SwErrore Then

            ' Both connection errors and query errors end here with the exception text. The
            ' empty-level warning is never shown on an error.
            If Me.SwMostraMessaggiErrore_inherited Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            ' Reached only without an error. A listed requested SID takes precedence over both
            ' fallbacks.
            If SwDatiTrovati Then
                If IndiceConSelezione > -1 Then
                    'In questo caso esiste il valore da selezionare
                    ImageComboBoxTipiGruppoSupporto1.SelectedIndex = IndiceConSelezione
                ElseIf Me.SwConsentiComboBoxVuoti_inherited Then
                    ImageComboBoxTipiGruppoSupporto1.SelectedIndex = -1
                Else
                    ' Example: the system row is unauthorized and hidden, "Hardware" and "Rete"
                    ' are listed, the requested SID is absent, and SwConsentiComboBoxVuoti is
                    ' False. Index 0 then selects "Hardware".
                    ImageComboBoxTipiGruppoSupporto1.SelectedIndex = 0
                End If
            ElseIf Me.SIDTipoProblema1_inherited <> GUID_NULLO Then
                ' An empty list warns only when a problem type is set, and only while
                ' SwAvvisoNessunElementoUtilizzabileGiàVisualizzato is False. The three loaders
                ' share this flag, so one warning silences the others.
                If Not SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited Then
                    ' Set even when messages are off, so later loaders stay silent too. Nothing in
                    ' this class sets it back to False.
                    SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                    If Me.SwMostraMessaggiErrore_inherited Then
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_gruppo_di_supporto_di_primo_livello_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills the level-2 combo with the children of the given level-1 type, using the level-1
    ''' loader's two-query pattern. The authorization function receives each row's level-1 and
    ''' level-2 SIDs. The object-default exception compares the level-2 SIDs against
    ''' SIDTipoGruppoSupporto2PredefinitoSuOggetto.
    ''' </summary>
    Private Sub CaricaImageComboBoxTipiGruppoSupporto2(ByVal SIDTipoGruppoSupporto1DaSelezionare As Guid, _
                                                       ByVal SIDTipoGruppoSupporto2DaSelezionare As Guid)

        Dim DBConnection As SqlConnection
        Dim DBCommand As SqlCommand
        Dim DBDataReader As SqlDataReader = Nothing
        Dim DBL43SQL As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDTipoGruppoSupporto2 As Guid
        Dim DescrizioneTipoGruppoSupporto2 As String = ""
        Dim NoteTipoGruppoSupporto2 As String = ""
        Dim SwDatiTrovati As Boolean = False
        Dim SwAutorizzazionePredefinita As Boolean = False
        Dim OggettoGruppoSupporto As OggettoGruppoSupporto
        Dim ImageControlItem As ImageControlItem
        Dim IndiceConSelezione As Int32 = -1
        Dim IndiceCorrente As Int32 = 0

        ' Each loader opens its own connection, so this level's queries never share a connection
        ' with level 1, even within one CaricaControlli_Livello1 call.
        DBConnection = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))
        Try
            DBConnection.Open()
        Catch myException As Exception
            SwErrore = True
            MessaggioErrore = myException.Message
        End Try

        If Not SwErrore Then

            ' Emptied once the connection is open. If Open fails, the previous level-2 items
            ' remain, including any that belong to another parent.
            ImageComboBoxTipiGruppoSupporto2.Clear()

            ImageComboBoxTipiGruppoSupporto2.Enabled = True

            DBL43SQL = "Select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2,"

            ' As at level 1, only SIDTipoProblema1 switches authorization on. A control loaded
            ' without problem types therefore lists every child as authorized.
            If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then

                Select Case TipoSelezioneControllo
                    Case TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE
                        DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePredefinita = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione
                    Case TipoAutorizzazioneGruppoSupporto.CHIUSURA
                        DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePredefinita = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura
                    Case TipoAutorizzazioneGruppoSupporto.APPROVAZIONE
                        DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePredefinita = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione
                End Select

                DBL43SQL &= "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                DBL43SQL &= "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                DBL43SQL &= "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                ' At level 2 the row's level-1 and level-2 SIDs are passed, with GUID_NULLO for
                ' the group.
                DBL43SQL &= "         SIDTipoGruppoSupporto1,"
                DBL43SQL &= "         SIDTipoGruppoSupporto2,"
                DBL43SQL &= "         '" & GUID_NULLO.ToString & "')"

            Else
                DBL43SQL &= "   cast(1 as bit)"
            End If

            DBL43SQL &= " from TipiGruppoSupporto2"
            DBL43SQL &= " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"
            ' Only children of SIDTipoGruppoSupporto1DaSelezionare are listed.
            DBL43SQL &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1DaSelezionare.ToString & "'"
            ' Fetches the system child of the requested parent, which is read once below without a
            ' loop.
            DBL43SQL &= "   and SIDTipoGruppoSupporto2 = '" & GUID_SISTEMA.ToString & "'"

            SwErrore = False
            DBCommand = New SqlCommand(DBL43SQL, DBConnection)
            Try
                DBDataReader = DBCommand.ExecuteReader()
            Catch myerror As Exception
                SwErrore = True
                MessaggioErrore = myerror.Message
            End Try

            If Not SwErrore Then

                With DBDataReader
                    If .HasRows Then

                        .Read()

                        Dim i As Int32 = 0

                        SIDTipoGruppoSupporto2 = .GetGuid(i) : i += 1
                        DescrizioneTipoGruppoSupporto2 = .GetString(i).Trim : i += 1
                        NoteTipoGruppoSupporto2 = .GetString(i).Trim : i += 1
                        ' Example: in closure mode the function returns 0 for a row, the closure
                        ' flag is True, and the row's SID equals
                        ' SIDTipoGruppoSupporto2PredefinitoSuOggetto. The row is listed as
                        ' authorized, with the normal icon.
                        If .GetBoolean(i) Or _
                           (SwAutorizzazionePredefinita And _
                            Me.SIDTipoGruppoSupporto2PredefinitoSuOggetto = SIDTipoGruppoSupporto2) Then
                            SwDatiTrovati = True
                            ' The level-1 SID in the Tag is the argument, not a column of the row,
                            ' so reading level 1 from a level-2 item returns the parent that was
                            ' requested.
                            OggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1DaSelezionare, _
                                                                              SIDTipoGruppoSupporto2, _
                                                                              GUID_NULLO, _
                                                                              "", _
                                                                              DescrizioneTipoGruppoSupporto2, _
                                                                              "", _
                                                                              "", _
                                                                              NoteTipoGruppoSupporto2, _
                                                                              "")
                            ImageControlItem = New ImageControlItem
                            ' Here the image list is indexed by key; the level-1 loader passes
                            ' IndexOfKey instead. Both look up the same ImageList entry.
                            ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                            ImageControlItem.Text = DescrizioneTipoGruppoSupporto2
                            ImageControlItem.Tag = OggettoGruppoSupporto
                            ImageComboBoxTipiGruppoSupporto2.AddItem(ImageControlItem)
                            ' The match uses the level-2 SID alone, because the WHERE clause
                            ' already fixes the parent.
                            If SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2DaSelezionare Then
                                IndiceConSelezione = IndiceCorrente
                            End If
                            IndiceCorrente += 1
                        ElseIf SwMostraElementiNonAutorizzati_inherited AndAlso _
                               (Not SwMostraSoloElementiNonAutorizzatiNecessari_inherited Or _
                               (SwMostraSoloElementiNonAutorizzatiNecessari_inherited And SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2DaSelezionare)) Then

                            ' Example: both display flags are True and the row is not the
                            ' requested SID. The condition is False, so the row is skipped and
                            ' IndiceCorrente does not advance.
                            SwDatiTrovati = True
                            OggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1DaSelezionare, _
                                                                              SIDTipoGruppoSupporto2, _
                                                                              GUID_NULLO, _
                                                                              "", _
                                                                              DescrizioneTipoGruppoSupporto2, _
                                                                              "", _
                                                                              "", _
                                                                              NoteTipoGruppoSupporto2, _
                                                                              "")
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                            ImageControlItem.Text = DescrizioneTipoGruppoSupporto2 & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                            ImageControlItem.Tag = OggettoGruppoSupporto
                            ImageComboBoxTipiGruppoSupporto2.AddItem(ImageControlItem)
                            If SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2DaSelezionare Then
                                IndiceConSelezione = IndiceCorrente
                            End If
                            IndiceCorrente += 1
                        End If

                    End If
                    .Close()
                End With

                DBL43SQL = "Select SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2, NoteTipoGruppoSupporto2,"

                If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then

                    Select Case TipoSelezioneControllo
                        Case TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE
                            DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePredefinita = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione
                        Case TipoAutorizzazioneGruppoSupporto.CHIUSURA
                            DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePredefinita = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura
                        Case TipoAutorizzazioneGruppoSupporto.APPROVAZIONE
                            DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePredefinita = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione
                    End Select

                    DBL43SQL &= "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                    DBL43SQL &= "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                    DBL43SQL &= "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                    DBL43SQL &= "         SIDTipoGruppoSupporto1,"
                    DBL43SQL &= "         SIDTipoGruppoSupporto2,"
                    DBL43SQL &= "         '" & GUID_NULLO.ToString & "')"

                Else
                    DBL43SQL &= "   cast(1 as bit)"
                End If

                DBL43SQL &= " from TipiGruppoSupporto2"
                DBL43SQL &= " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"
                ' Same parent filter as the first query. A parent with no children yields two
                ' empty results, SwDatiTrovati stays False, and the empty-level warning may
                ' follow.
                DBL43SQL &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1DaSelezionare.ToString & "'"
                DBL43SQL &= "   and SIDTipoGruppoSupporto2 <> '" & GUID_SISTEMA.ToString & "'"
                DBL43SQL &= "  order by DescrizioneTipoGruppoSupporto2"

                SwErrore = False
                DBCommand = New SqlCommand(DBL43SQL, DBConnection)
                Try
                    DBDataReader = DBCommand.ExecuteReader()
                Catch myerror As Exception
                    SwErrore = True
                    MessaggioErrore = myerror.Message
                End Try

                If Not SwErrore Then

                    With DBDataReader
                        If .HasRows Then

                            While .Read

                                Dim i As Int32 = 0

                                SIDTipoGruppoSupporto2 = .GetGuid(i) : i += 1
                                DescrizioneTipoGruppoSupporto2 = .GetString(i).Trim : i += 1
                                NoteTipoGruppoSupporto2 = .GetString(i).Trim : i += 1
                                If .GetBoolean(i) Or _
                                   (SwAutorizzazionePredefinita And _
                                    Me.SIDTipoGruppoSupporto2PredefinitoSuOggetto = SIDTipoGruppoSupporto2) Then
                                    SwDatiTrovati = True
                                    OggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1DaSelezionare, _
                                                                                      SIDTipoGruppoSupporto2, _
                                                                                      GUID_NULLO, _
                                                                                      "", _
                                                                                      DescrizioneTipoGruppoSupporto2, _
                                                                                      "", _
                                                                                      "", _
                                                                                      NoteTipoGruppoSupporto2, _
                                                                                      "")
                                    ImageControlItem = New ImageControlItem
                                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                    ImageControlItem.Text = DescrizioneTipoGruppoSupporto2
                                    ImageControlItem.Tag = OggettoGruppoSupporto
                                    ImageComboBoxTipiGruppoSupporto2.AddItem(ImageControlItem)
                                    If SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2DaSelezionare Then
                                        IndiceConSelezione = IndiceCorrente
                                    End If
                                    IndiceCorrente += 1
                                ElseIf SwMostraElementiNonAutorizzati_inherited AndAlso _
                                       (Not SwMostraSoloElementiNonAutorizzatiNecessari_inherited Or _
                                       (SwMostraSoloElementiNonAutorizzatiNecessari_inherited And SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2DaSelezionare)) Then
                                    SwDatiTrovati = True
                                    OggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1DaSelezionare, _
                                                                                      SIDTipoGruppoSupporto2, _
                                                                                      GUID_NULLO, _
                                                                                      "", _
                                                                                      DescrizioneTipoGruppoSupporto2, _
                                                                                      "", _
                                                                                      "", _
                                                                                      NoteTipoGruppoSupporto2, _
                                                                                      "")
                                    ImageControlItem = New ImageControlItem
                                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                    ImageControlItem.Text = DescrizioneTipoGruppoSupporto2 & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                    ImageControlItem.Tag = OggettoGruppoSupporto
                                    ImageComboBoxTipiGruppoSupporto2.AddItem(ImageControlItem)
                                    If SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2DaSelezionare Then
                                        IndiceConSelezione = IndiceCorrente
                                    End If
                                    IndiceCorrente += 1
                                End If

                            End While

                        End If
                        .Close()
                    End With

                Else

                    'In questo caso si ha accesso negato ai dati dal backend o un errore di altro tipo
                    ImageControlItem = New ImageControlItem
                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO))
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboBoxTipiGruppoSupporto2.AddItem(ImageControlItem)
                    ' Here too the placeholder follows any system child that the first query
                    ' added, so index 0 may be that child rather than the placeholder.
                    ImageComboBoxTipiGruppoSupporto2.SelectedIndex = 0
                End If

            Else

                'In questo caso si ha accesso negato ai dati dal backend o un errore di altro tipo
                ImageControlItem = New ImageControlItem
                ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO))
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiGruppoSupporto2.AddItem(ImageControlItem)
                ' Reached when the first level-2 query fails. The combo was cleared after Open, so
                ' the placeholder is the only item.
                ImageComboBoxTipiGruppoSupporto2.SelectedIndex = 0
            End If
            DBConnection.Close()
        End If

        ' Errors are reported only if SwMostraMessaggiErrore_inherited is set, and the
        ' warning-already-shown flag is left untouched.
        If SwErrore Then
            If Me.SwMostraMessaggiErrore_inherited Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            If SwDatiTrovati Then
                If IndiceConSelezione > -1 Then
                    'In questo caso esiste il valore da selezionare
                    ImageComboBoxTipiGruppoSupporto2.SelectedIndex = IndiceConSelezione
                ElseIf Me.SwConsentiComboBoxVuoti_inherited Then
                    ImageComboBoxTipiGruppoSupporto2.SelectedIndex = -1
                Else
                    ImageComboBoxTipiGruppoSupporto2.SelectedIndex = 0
                End If
            ElseIf Me.SIDTipoProblema1_inherited <> GUID_NULLO Then
                If Not SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited Then
                    SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                    If Me.SwMostraMessaggiErrore_inherited Then
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_gruppo_di_supporto_di_secondo_livello_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Fills the group combo with the groups under the given level-1 and level-2 pair, using the
    ''' same two-query pattern. The authorization function receives all three SIDs of each row. The
    ''' object-default exception compares the group SID with SIDGruppoSupportoPredefinitoSuOggetto.
    ''' </summary>
    Private Sub CaricaImageComboBoxGruppiSupporto(ByVal SIDTipoGruppoSupporto1DaSelezionare As Guid, _
                                                  ByVal SIDTipoGruppoSupporto2DaSelezionare As Guid, _
                                                  ByVal SIDGruppoSupportoDaSelezionare As Guid)

        Dim DBConnection As SqlConnection
        Dim DBCommand As SqlCommand
        Dim DBDataReader As SqlDataReader = Nothing
        Dim DBL43SQL As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDGruppoSupporto As Guid
        Dim DescrizioneGruppoSupporto As String = ""
        Dim NoteGruppoSupporto As String = ""
        Dim SwDatiTrovati As Boolean = False
        Dim SwAutorizzazionePredefinita As Boolean = False
        Dim OggettoGruppoSupporto As OggettoGruppoSupporto
        Dim ImageControlItem As ImageControlItem
        Dim IndiceConSelezione As Int32 = -1
        Dim IndiceCorrente As Int32 = 0

        DBConnection = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))
        Try
            DBConnection.Open()
        Catch myException As Exception
            SwErrore = True
            MessaggioErrore = myException.Message
        End Try

        If Not SwErrore Then

            ImageComboBoxGruppiSupporto.Clear()

            ImageComboBoxGruppiSupporto.Enabled = True

            DBL43SQL = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto,"

            If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then

                Select Case TipoSelezioneControllo
                    Case TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE
                        DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePredefinita = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione
                    Case TipoAutorizzazioneGruppoSupporto.CHIUSURA
                        DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePredefinita = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura
                    Case TipoAutorizzazioneGruppoSupporto.APPROVAZIONE
                        DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                        SwAutorizzazionePredefinita = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione
                End Select

                DBL43SQL &= "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                DBL43SQL &= "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                DBL43SQL &= "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                DBL43SQL &= "         SIDTipoGruppoSupporto1,"
                DBL43SQL &= "         SIDTipoGruppoSupporto2,"
                ' All three SIDs of the row go to the function, so authorization is decided for
                ' each group under its own types.
                DBL43SQL &= "         SIDGruppoSupporto)"

            Else
                DBL43SQL &= "   cast(1 as bit)"
            End If

            DBL43SQL &= " from GruppiSupporto"
            DBL43SQL &= " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"
            ' Both parent SIDs filter the rows, so a group is listed only under its exact pair of
            ' types.
            DBL43SQL &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1DaSelezionare.ToString & "'"
            DBL43SQL &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2DaSelezionare.ToString & "'"
            ' The system group of this pair is fetched first, so it takes index 0 whenever it is
            ' listed.
            DBL43SQL &= "   and SIDGruppoSupporto = '" & GUID_SISTEMA.ToString & "'"

            SwErrore = False
            DBCommand = New SqlCommand(DBL43SQL, DBConnection)
            Try
                DBDataReader = DBCommand.ExecuteReader()
            Catch myerror As Exception
                SwErrore = True
                MessaggioErrore = myerror.Message
            End Try

            If Not SwErrore Then

                With DBDataReader
                    If .HasRows Then

                        .Read()

                        Dim i As Int32 = 0

                        SIDGruppoSupporto = .GetGuid(i) : i += 1
                        DescrizioneGruppoSupporto = .GetString(i).Trim : i += 1
                        NoteGruppoSupporto = .GetString(i).Trim : i += 1
                        ' For groups, the object default is matched on
                        ' SIDGruppoSupportoPredefinitoSuOggetto.
                        If .GetBoolean(i) Or _
                           (SwAutorizzazionePredefinita And _
                            Me.SIDGruppoSupportoPredefinitoSuOggetto = SIDGruppoSupporto) Then

                            SwDatiTrovati = True
                            ' The two parent SIDs in the Tag are the arguments; the group row's
                            ' own type columns are not selected.
                            OggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1DaSelezionare, _
                                                                              SIDTipoGruppoSupporto2DaSelezionare, _
                                                                              SIDGruppoSupporto, _
                                                                              "", _
                                                                              "", _
                                                                              DescrizioneGruppoSupporto, _
                                                                              "", _
                                                                              "", _
                                                                              NoteGruppoSupporto)
                            ImageControlItem = New ImageControlItem
                            ' Authorized groups use the IMMAGINE_GRUPPOSUPPORTO key and
                            ' unauthorized ones IMMAGINE_GRUPPOSUPPORTO_VIETATO, both looked up by
                            ' key in the same image list.
                            ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO)
                            ImageControlItem.Text = DescrizioneGruppoSupporto
                            ImageControlItem.Tag = OggettoGruppoSupporto
                            ImageComboBoxGruppiSupporto.AddItem(ImageControlItem)
                            If SIDGruppoSupporto = SIDGruppoSupportoDaSelezionare Then
                                IndiceConSelezione = IndiceCorrente
                            End If
                            IndiceCorrente += 1
                        ElseIf SwMostraElementiNonAutorizzati_inherited AndAlso _
                               (Not SwMostraSoloElementiNonAutorizzatiNecessari_inherited Or _
                               (SwMostraSoloElementiNonAutorizzatiNecessari_inherited And SIDGruppoSupporto = SIDGruppoSupportoDaSelezionare)) Then
                            SwDatiTrovati = True
                            OggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1DaSelezionare, _
                                                                              SIDTipoGruppoSupporto2DaSelezionare, _
                                                                              SIDGruppoSupporto, _
                                                                              "", _
                                                                              "", _
                                                                              DescrizioneGruppoSupporto, _
                                                                              "", _
                                                                              "", _
                                                                              NoteGruppoSupporto)
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                            ImageControlItem.Text = DescrizioneGruppoSupporto & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                            ImageControlItem.Tag = OggettoGruppoSupporto
                            ImageComboBoxGruppiSupporto.AddItem(ImageControlItem)
                            If SIDGruppoSupporto = SIDGruppoSupportoDaSelezionare Then
                                IndiceConSelezione = IndiceCorrente
                            End If
                            IndiceCorrente += 1
                        End If

                    End If
                    .Close()
                End With

                DBL43SQL = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto, NoteGruppoSupporto,"

                If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then

                    Select Case TipoSelezioneControllo
                        Case TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE
                            DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePredefinita = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione
                        Case TipoAutorizzazioneGruppoSupporto.CHIUSURA
                            DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePredefinita = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura
                        Case TipoAutorizzazioneGruppoSupporto.APPROVAZIONE
                            DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                            SwAutorizzazionePredefinita = Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione
                    End Select

                    DBL43SQL &= "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                    DBL43SQL &= "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                    DBL43SQL &= "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                    DBL43SQL &= "         SIDTipoGruppoSupporto1,"
                    DBL43SQL &= "         SIDTipoGruppoSupporto2,"
                    DBL43SQL &= "         SIDGruppoSupporto)"

                Else
                    DBL43SQL &= "   cast(1 as bit)"
                End If

                DBL43SQL &= " from GruppiSupporto"
                DBL43SQL &= " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"
                DBL43SQL &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1DaSelezionare.ToString & "'"
                DBL43SQL &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2DaSelezionare.ToString & "'"
                ' Excludes the system group, which the first query already handled, so that group
                ' can never be listed twice.
                DBL43SQL &= "   and SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"
                DBL43SQL &= "  order by DescrizioneGruppoSupporto"

                SwErrore = False
                DBCommand = New SqlCommand(DBL43SQL, DBConnection)
                Try
                    DBDataReader = DBCommand.ExecuteReader()
                Catch myerror As Exception
                    SwErrore = True
                    MessaggioErrore = myerror.Message
                End Try

                If Not SwErrore Then

                    With DBDataReader
                        If .HasRows Then

                            While .Read

                                Dim i As Int32 = 0

                                SIDGruppoSupporto = .GetGuid(i) : i += 1
                                DescrizioneGruppoSupporto = .GetString(i).Trim : i += 1
                                NoteGruppoSupporto = .GetString(i).Trim : i += 1
                                If .GetBoolean(i) Or _
                                   (SwAutorizzazionePredefinita And _
                                    Me.SIDGruppoSupportoPredefinitoSuOggetto = SIDGruppoSupporto) Then
                                    SwDatiTrovati = True
                                    OggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1DaSelezionare, _
                                                                                      SIDTipoGruppoSupporto2DaSelezionare, _
                                                                                      SIDGruppoSupporto, _
                                                                                      "", _
                                                                                      "", _
                                                                                      DescrizioneGruppoSupporto, _
                                                                                      "", _
                                                                                      "", _
                                                                                      NoteGruppoSupporto)
                                    ImageControlItem = New ImageControlItem
                                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO)
                                    ImageControlItem.Text = DescrizioneGruppoSupporto
                                    ImageControlItem.Tag = OggettoGruppoSupporto
                                    ImageComboBoxGruppiSupporto.AddItem(ImageControlItem)
                                    If SIDGruppoSupporto = SIDGruppoSupportoDaSelezionare Then
                                        IndiceConSelezione = IndiceCorrente
                                    End If
                                    IndiceCorrente += 1
                                ElseIf SwMostraElementiNonAutorizzati_inherited AndAlso _
                                        (Not SwMostraSoloElementiNonAutorizzatiNecessari_inherited Or _
                                        (SwMostraSoloElementiNonAutorizzatiNecessari_inherited And SIDGruppoSupporto = SIDGruppoSupportoDaSelezionare)) Then
                                    ' Example: the stored group "Rete" is unauthorized under the
                                    ' new types, and both display flags are True. "Rete" is listed
                                    ' with the forbidden icon and the suffix because it is the
                                    ' requested SID, while the other unauthorized groups are
                                    ' skipped.
                                    SwDatiTrovati = True
                                    OggettoGruppoSupporto = New OggettoGruppoSupporto(SIDTipoGruppoSupporto1DaSelezionare, _
                                                                                      SIDTipoGruppoSupporto2DaSelezionare, _
                                                                                      SIDGruppoSupporto, _
                                                                                      "", _
                                                                                      "", _
                                                                                      DescrizioneGruppoSupporto, _
                                                                                      "", _
                                                                                      "", _
                                                                                      NoteGruppoSupporto)
                                    ImageControlItem = New ImageControlItem
                                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                    ImageControlItem.Text = DescrizioneGruppoSupporto & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                    ImageControlItem.Tag = OggettoGruppoSupporto
                                    ImageComboBoxGruppiSupporto.AddItem(ImageControlItem)
                                    If SIDGruppoSupporto = SIDGruppoSupportoDaSelezionare Then
                                        IndiceConSelezione = IndiceCorrente
                                    End If
                                    IndiceCorrente += 1
                                End If

                            End While

                        End If
                        .Close()
                    End With

                Else
                    'In questo caso si ha accesso negato ai dati dal backend o un errore di altro tipo
                    ImageControlItem = New ImageControlItem
                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO_VIETATO))
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageComboBoxGruppiSupporto.AddItem(ImageControlItem)
                    ' As in the type loaders, the placeholder is appended after any system group
                    ' from the first query.
                    ImageComboBoxGruppiSupporto.SelectedIndex = 0
                End If

            Else

                'In questo caso si ha accesso negato ai dati dal backend o un errore di altro tipo
                ImageControlItem = New ImageControlItem
                ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_GRUPPOSUPPORTO_VIETATO))
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxGruppiSupporto.AddItem(ImageControlItem)
                ImageComboBoxGruppiSupporto.SelectedIndex = 0
            End If
            ' Closed after both queries and before the selection block, so the SelectedIndex
            ' changes below run with no open connection.
            DBConnection.Close()
        End If

        If SwErrore Then
            If Me.SwMostraMessaggiErrore_inherited Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            If SwDatiTrovati Then
                If IndiceConSelezione > -1 Then
                    'In questo caso esiste il valore da selezionare
                    ImageComboBoxGruppiSupporto.SelectedIndex = IndiceConSelezione
                ElseIf Me.SwConsentiComboBoxVuoti_inherited Then
                    ' -1 leaves the group empty. The group is the last level, so no other list
                    ' depends on it, and ControllaValorizzazioneControllo later clears its notes
                    ' box.
                    ImageComboBoxGruppiSupporto.SelectedIndex = -1
                Else
                    ImageComboBoxGruppiSupporto.SelectedIndex = 0
                End If
            ElseIf Me.SIDTipoProblema1_inherited <> GUID_NULLO Then
                If Not SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited Then
                    SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                    If Me.SwMostraMessaggiErrore_inherited Then
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_gruppi_di_supporto_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads the call's problem types, its current support-group SIDs and its object. It then reads
    ''' the per-mode authorization flags for those problem types and the default support-group SIDs
    ''' for that object. It writes straight into the fields the loaders and checks read, and
    ''' CaricaDatiConChiamata sets the key fields before calling it.
    ''' </summary>
    Private Sub CaricaDatiChiamata()

        Dim DBConnection As SqlConnection
        Dim DBCommand As SqlCommand
        Dim DBDataReader As SqlDataReader = Nothing
        Dim DBL43SQL As String
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""

        ' One connection serves all three candidate queries. Each candidate is tried only after
        ' the previous ExecuteReader threw, so no reader is left open between attempts.
        DBConnection = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))
        Try
            DBConnection.Open()
        Catch myException As Exception
            SwErrore = True
            MessaggioErrore = myException.Message
        End Try

        If Not SwErrore Then

            ' Selects the problem types, the current level-1, level-2 and group SIDs, and the
            ' object type and SID. The ordinal reads below depend on this order.
            DBL43SQL = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            DBL43SQL &= "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
            DBL43SQL &= "   TipoOggetto, SIDOggetto"
            DBL43SQL &= " from StoricoChiamate"
            DBL43SQL &= " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"
            DBL43SQL &= "   and SIDTipoChiamata = '" & Me.SIDTipoChiamata_inherited.ToString & "'"
            ' Year and number are numeric, so they are appended without quotes, as their default
            ' ToString text.
            DBL43SQL &= "   and AnnoRiferimento = " & Me.AnnoRiferimento_inherited.ToString
            DBL43SQL &= "   and NumeroChiamata = " & Me.NumeroChiamata_inherited.ToString

            ' The fallback queries keep the same column list, so the ordinal reads below fit
            ' whichever query succeeded.
            Dim DBL43SQL1 As String = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            DBL43SQL1 &= "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
            DBL43SQL1 &= "   TipoOggetto, SIDOggetto"
            DBL43SQL1 &= " from VWListOfTicketsAssignedToMyGroups"
            DBL43SQL1 &= " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"
            DBL43SQL1 &= "   and SIDTipoChiamata = '" & Me.SIDTipoChiamata_inherited.ToString & "'"
            DBL43SQL1 &= "   and AnnoRiferimento = " & Me.AnnoRiferimento_inherited.ToString
            DBL43SQL1 &= "   and NumeroChiamata = " & Me.NumeroChiamata_inherited.ToString

            Dim DBL43SQL2 As String = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            DBL43SQL2 &= "   SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, SIDGruppoSupporto,"
            DBL43SQL2 &= "   TipoOggetto, SIDOggetto"
            DBL43SQL2 &= " from VWListOfTicketsAssignedToMe"
            DBL43SQL2 &= " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"
            DBL43SQL2 &= "   and SIDTipoChiamata = '" & Me.SIDTipoChiamata_inherited.ToString & "'"
            DBL43SQL2 &= "   and AnnoRiferimento = " & Me.AnnoRiferimento_inherited.ToString
            DBL43SQL2 &= "   and NumeroChiamata = " & Me.NumeroChiamata_inherited.ToString

            ' The call is read from StoricoChiamate. Only if that query throws is
            ' VWListOfTicketsAssignedToMyGroups tried, and then VWListOfTicketsAssignedToMe. A
            ' query that runs but returns no row does not fall through. If all three throw, only
            ' the last error text remains and nothing below runs.
            SwErrore = False
            ' Each attempt creates a new DBCommand, and DBDataReader is assigned only by the
            ' attempt that succeeds.
            DBCommand = New SqlCommand(DBL43SQL, DBConnection)
            Try
                DBDataReader = DBCommand.ExecuteReader()
            Catch myerror As Exception
                SwErrore = True
                MessaggioErrore = myerror.Message
            End Try

            If SwErrore Then

                SwErrore = False
                ' Tried on the same connection, only when the history query threw.
                DBCommand = New SqlCommand(DBL43SQL1, DBConnection)
                Try
                    DBDataReader = DBCommand.ExecuteReader()
                Catch myerror As Exception
                    SwErrore = True
                    MessaggioErrore = myerror.Message
                End Try

                If SwErrore Then

                    SwErrore = False
                    ' The last candidate. If it also throws, SwErrore stays True and only the
                    ' connection is closed below.
                    DBCommand = New SqlCommand(DBL43SQL2, DBConnection)
                    Try
                        DBDataReader = DBCommand.ExecuteReader()
                    Catch myerror As Exception
                        SwErrore = True
                        MessaggioErrore = myerror.Message
                    End Try

                End If
            End If

            ' True when any of the three queries succeeded; DBDataReader then holds that query's
            ' reader.
            If Not SwErrore Then

                ' The Finally closes the reader and the connection even if a Get call throws. An
                ' exception from any column except SIDOggetto still propagates to the caller after
                ' that.
                Try
                With DBDataReader
                    ' With no matching row, every field keeps its previous value. The
                    ' authorization flags and object defaults below are still read with those
                    ' values.
                    If .HasRows Then

                        .Read()

                        ' Ordinals follow the select list: 0-2 problem types, 3-5 initial
                        ' selection, 6 TipoOggetto, 7 SIDOggetto.
                        Dim i As Int32 = 0

                        Me.SIDTipoProblema1_inherited = .GetGuid(i) : i += 1
                        Me.SIDTipoProblema2_inherited = .GetGuid(i) : i += 1
                        Me.SIDTipoProblema3_inherited = .GetGuid(i) : i += 1
                        ' These become the initial SIDs that the first Renderizza after this load
                        ' selects, because the caller has already set the not-rendered flag.
                        Me.SIDTipoGruppoSupporto1SelezionatoIniziale = .GetGuid(i) : i += 1
                        Me.SIDTipoGruppoSupporto2SelezionatoIniziale = .GetGuid(i) : i += 1
                        Me.SIDGruppoSupportoSelezionatoIniziale = .GetGuid(i) : i += 1
                        ' GetByte requires a tinyint column. The value is cast to
                        ' TipoOggettoChiamata without a range check.
                        Me.TipoOggetto = CType(.GetByte(i), TipoOggettoChiamata) : i += 1
                        ' A NULL SIDOggetto makes GetGuid throw. The catch turns it into
                        ' GUID_NULLO, meaning the call has no object.
                        Try
                            Me.SIDOggetto = .GetGuid(i)
                        Catch myeException As Exception
                            Me.SIDOggetto = GUID_NULLO
                        End Try

                    End If
                End With
                Finally
                    ' Runs on every exit from the block above, so the reader of whichever query
                    ' succeeded is closed before the authorization readers below are called.
                    DBDataReader.Close()
                    DBConnection.Close()
                End Try

                'Leggo le autorizzazioni del tipo di gruppo di supporto sul tipo di problema
                ModuliComuni_inherited.LeggiAutorizzazioniGruppoSupportoTipoProblema350(Me.NomeServer_inherited, _
                                                                              Me.NomeDatabase_inherited, _
                                                                              Me.ConnectionTimeOut_inherited, _
                                                                              Me.SIDOrganizzazione_inherited, _
                                                                              Me.SIDTipoProblema1_inherited, _
                                                                              Me.SIDTipoProblema2_inherited, _
                                                                              Me.SIDTipoProblema3_inherited, _
                                                                              Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione, _
                                                                              Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura, _
                                                                              Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione)

                ' Object defaults are read only after TipoOggetto and SIDOggetto are known. The
                ' loaders compare each row against the SIDs read here.
                ModuliComuni_inherited.LeggiValoriGruppiSupportoPredefinitiPerOggetto350(Me.NomeServer_inherited, _
                                                                               Me.NomeDatabase_inherited, _
                                                                               Me.ConnectionTimeOut_inherited, _
                                                                               Me.SIDOrganizzazione_inherited, _
                                                                               Me.TipoOggetto, _
                                                                               Me.SIDOggetto, _
                                                                               Me.SIDTipoGruppoSupporto1PredefinitoSuOggetto, _
                                                                               Me.SIDTipoGruppoSupporto2PredefinitoSuOggetto, _
                                                                               Me.SIDGruppoSupportoPredefinitoSuOggetto)
            Else
                ' Reached when all three queries threw. No reader was opened, so only the
                ' connection is closed, and the flags and object defaults are not reread.
                DBConnection.Close()
            End If
        End If

        ' Shows the last exception text, which comes either from Open or from the last query
        ' tried.
        If SwErrore Then
            If SwMostraMessaggiErrore_inherited Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Refreshes the three notes boxes from the Tag of each selected item, or empties them when
    ''' nothing is selected.
    ''' </summary>
    Friend Overrides Sub ControllaValorizzazioneControllo()

        ' The three refreshes are independent; each one reads only its own combo's selected Tag.
        VisualizzaValoriTipoGruppoSupporto1()
        VisualizzaValoriTipoGruppoSupporto2()
        VisualizzaValoriGruppoSupporto()

    End Sub

    ''' <summary>
    ''' Sets the enabled and read-only state for the current configuration. The loaders force each
    ''' combo's Enabled to True while filling; this method runs after each load and after each group
    ''' change and decides the final state.
    ''' </summary>
    Friend Overrides Sub ControllaVisualizzazioneControllo()

        ' A configuration outside these three cases changes nothing and leaves the Enabled values
        ' that the loaders set.
        Select Case TipoConfigurazioneControlloCorrente_inherited

            ' In ENABLED, a combo with no selection is disabled, so an empty level cannot be
            ' opened. The notes stay read-only in every mode.
            Case TipoConfigurazioneControllo.ENABLED

                'Mostra il Tipo di gruppo di supporto 1
                If ImageComboBoxTipiGruppoSupporto1.SelectedItem IsNot Nothing Then
                    'La chiamante contiene un tipo di gruppo di supporto 1
                    ImageComboBoxTipiGruppoSupporto1.Enabled = True
                Else
                    ' Example: SwConsentiComboBoxVuoti is True and no level-1 SID matched. Level 1
                    ' sits at -1 and is disabled here, so the user cannot open it to choose a
                    ' type.
                    ImageComboBoxTipiGruppoSupporto1.Enabled = False
                End If
                TextBoxNoteTipoGruppoSupporto1.ReadOnly = True

                'Mostra il Tipo di gruppo di supporto 2
                If ImageComboBoxTipiGruppoSupporto2.SelectedItem IsNot Nothing Then
                    'La chiamante contiene un tipo di gruppo di supporto 2
                    ImageComboBoxTipiGruppoSupporto2.Enabled = True
                Else
                    ImageComboBoxTipiGruppoSupporto2.Enabled = False
                End If
                TextBoxNoteTipoGruppoSupporto2.ReadOnly = True

                'Mostra il gruppo di supporto
                If ImageComboBoxGruppiSupporto.SelectedItem IsNot Nothing Then
                    'La chiamante contiene un gruppo di supporto
                    ImageComboBoxGruppiSupporto.Enabled = True
                Else
                    ImageComboBoxGruppiSupporto.Enabled = False
                End If
                TextBoxNoteGruppoSupporto.ReadOnly = True

            ' Combos are disabled, but the notes boxes stay enabled and read-only, so long notes
            ' can still be scrolled.
            Case TipoConfigurazioneControllo.READ_ONLY

                'Mostra il Tipo di gruppo di supporto 1
                ImageComboBoxTipiGruppoSupporto1.Enabled = False
                ' The combos are disabled whatever their selection, so the user cannot reach the
                ' cascade handlers.
                TextBoxNoteTipoGruppoSupporto1.ReadOnly = True

                'Mostra il Tipo di gruppo di supporto 2
                ImageComboBoxTipiGruppoSupporto2.Enabled = False
                TextBoxNoteTipoGruppoSupporto2.ReadOnly = True

                'Mostra il gruppo di supporto
                ImageComboBoxGruppiSupporto.Enabled = False
                TextBoxNoteGruppoSupporto.ReadOnly = True

            ' Here the notes boxes are disabled rather than only read-only.
            Case TipoConfigurazioneControllo.DISABLED

                'Mostra il Tipo di gruppo di supporto 1
                ImageComboBoxTipiGruppoSupporto1.Enabled = False
                ' This method never sets the notes boxes' Enabled back to True; the ENABLED and
                ' READ_ONLY branches set only ReadOnly.
                TextBoxNoteTipoGruppoSupporto1.Enabled = False

                'Mostra il Tipo di gruppo di supporto 2
                ImageComboBoxTipiGruppoSupporto2.Enabled = False
                TextBoxNoteTipoGruppoSupporto2.Enabled = False

                'Mostra il gruppo di supporto
                ImageComboBoxGruppiSupporto.Enabled = False
                TextBoxNoteGruppoSupporto.Enabled = False

        End Select

    End Sub

    ''' <summary>
    ''' Copies the level-1 notes from the selected item's Tag into the notes box. It is called
    ''' through ControllaValorizzazioneControllo after every load.
    ''' </summary>
    Private Sub VisualizzaValoriTipoGruppoSupporto1()

        If ImageComboBoxTipiGruppoSupporto1.SelectedItem IsNot Nothing Then
            ' Tag is typed Object, so this member access is late-bound. A renamed property of
            ' OggettoGruppoSupporto fails only at run time.
            TextBoxNoteTipoGruppoSupporto1.Text = ImageComboBoxTipiGruppoSupporto1.SelectedItem.Tag.NoteTipoGruppoSupporto1
        Else
            TextBoxNoteTipoGruppoSupporto1.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Same as level 1, for the level-2 notes. A level-2 Tag was built with empty level-1 and group
    ''' notes.
    ''' </summary>
    Private Sub VisualizzaValoriTipoGruppoSupporto2()

        If ImageComboBoxTipiGruppoSupporto2.SelectedItem IsNot Nothing Then
            TextBoxNoteTipoGruppoSupporto2.Text = ImageComboBoxTipiGruppoSupporto2.SelectedItem.Tag.NoteTipoGruppoSupporto2
        Else
            TextBoxNoteTipoGruppoSupporto2.Text = ""
        End If

    End Sub

    Private Sub VisualizzaValoriGruppoSupporto()

        If ImageComboBoxGruppiSupporto.SelectedItem IsNot Nothing Then
            ' Late-bound like the level-1 read, so the member name must match a property of the
            ' Tag object at run time.
            TextBoxNoteGruppoSupporto.Text = ImageComboBoxGruppiSupporto.SelectedItem.Tag.NoteGruppoSupporto
        Else
            TextBoxNoteGruppoSupporto.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Checks whether the stored level-1 SID is still among the entries authorized for assignment
    ''' under the current problem types. It uses the same two-query order as the loader, so the
    ''' chosen default matches what the combo would list first.
    ''' </summary>
    Private Function ControllaSIDTipoGruppoSupporto1AutorizzatoPerNuovoTipoProblema(SwMostraMessaggi As Boolean) As Boolean

        Dim DBConnection As SqlConnection
        Dim DBCommand As SqlCommand
        Dim DBDataReader As SqlDataReader = Nothing
        Dim DBL43SQL As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDTipoGruppoSupporto1 As Guid
        Dim DescrizioneTipoGruppoSupporto1 As String
        Dim SwAutorizzato As Boolean = False
        Dim SwTipoGruppoSupporto1Presente As Boolean = False
        ' Stays GUID_NULLO until the first authorized row is found. When no row is authorized, it
        ' is never used.
        Dim SIDTipoGruppoSupporto1DefaultDaSelezionare As Guid = GUID_NULLO
        Dim DescrizioneTipoGruppoSupporto1DefaultDaSelezionare As String = ""
        Dim Valore As Boolean = True

        DBConnection = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))
        Try
            DBConnection.Open()
        Catch myException As Exception
            SwErrore = True
            MessaggioErrore = myException.Message
        End Try

        If Not SwErrore Then

            ' Notes are not selected here, so the authorization bit sits at ordinal 2 rather than
            ' 3 as in the loader.
            DBL43SQL = "Select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1,"

            ' With no problem type, every row counts as authorized, and the check fails only if
            ' the stored SID is not a row of this organization.
            If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then

                DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                DBL43SQL &= "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                DBL43SQL &= "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                DBL43SQL &= "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                DBL43SQL &= "         SIDTipoGruppoSupporto1,"
                DBL43SQL &= "         '" & GUID_NULLO.ToString & "',"
                DBL43SQL &= "         '" & GUID_NULLO.ToString & "')"

            Else
                DBL43SQL &= " cast(1 as bit)"
            End If

            DBL43SQL &= " from TipiGruppoSupporto1"
            DBL43SQL &= " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"
            ' The system row is tested first so that, when it is authorized, it becomes the
            ' replacement default ahead of the sorted rows.
            DBL43SQL &= "   and SIDTipoGruppoSupporto1 = '" & GUID_SISTEMA.ToString & "'"

            SwErrore = False
            DBCommand = New SqlCommand(DBL43SQL, DBConnection)
            Try
                DBDataReader = DBCommand.ExecuteReader()
            Catch myerror As Exception
                SwErrore = True
                MessaggioErrore = myerror.Message
            End Try

            If Not SwErrore Then

                With DBDataReader
                    If .HasRows Then

                        .Read()

                        Dim i As Int32 = 0
                        SIDTipoGruppoSupporto1 = .GetGuid(i) : i += 1
                        DescrizioneTipoGruppoSupporto1 = .GetString(i).Trim : i += 1
                        ' In VB, And binds tighter than Or. This condition therefore reads
                        ' GetBoolean Or (assignment flag And SID match), the same rule the loaders
                        ' write with parentheses. The check always uses the assignment function
                        ' and the assignment flag, whatever TipoSelezioneControllo is.
                        If .GetBoolean(i) Or Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione And Me.SIDTipoGruppoSupporto1PredefinitoSuOggetto = SIDTipoGruppoSupporto1 Then
                            ' ModificaTipoProblemaInChiamataCorrente sets the not-rendered flag
                            ' before it calls the checks, so SIDTipoGruppoSupporto1Selezionato
                            ' here is the stored initial SID, not the combo value.
                            If SIDTipoGruppoSupporto1 = Me.SIDTipoGruppoSupporto1Selezionato Then SwTipoGruppoSupporto1Presente = True
                            ' The first authorized row becomes the replacement default. Rows
                            ' arrive with the system row first, then the rest by description. With
                            ' {system row, "Hardware", "Rete"} authorized, the replacement is the
                            ' system row; with only {"Hardware", "Rete"}, it is "Hardware".
                            If Not SwAutorizzato Then
                                SwAutorizzato = True
                                SIDTipoGruppoSupporto1DefaultDaSelezionare = SIDTipoGruppoSupporto1
                                DescrizioneTipoGruppoSupporto1DefaultDaSelezionare = DescrizioneTipoGruppoSupporto1
                            End If
                        End If

                    End If
                    .Close()
                End With

                DBL43SQL = "Select SIDTipoGruppoSupporto1, DescrizioneTipoGruppoSupporto1,"

                If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then

                    DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                    DBL43SQL &= "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                    DBL43SQL &= "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                    DBL43SQL &= "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                    DBL43SQL &= "         SIDTipoGruppoSupporto1,"
                    DBL43SQL &= "         '" & GUID_NULLO.ToString & "',"
                    DBL43SQL &= "         '" & GUID_NULLO.ToString & "')"

                Else
                    DBL43SQL &= " cast(1 as bit)"
                End If

                DBL43SQL &= " from TipiGruppoSupporto1"
                DBL43SQL &= " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"
                ' Same sorted query as the loader's second one, without the notes column.
                DBL43SQL &= "   and SIDTipoGruppoSupporto1 <> '" & GUID_SISTEMA.ToString & "'"
                DBL43SQL &= " order by DescrizioneTipoGruppoSupporto1"

                SwErrore = False
                DBCommand = New SqlCommand(DBL43SQL, DBConnection)
                Try
                    DBDataReader = DBCommand.ExecuteReader()
                Catch myerror As Exception
                    SwErrore = True
                    MessaggioErrore = myerror.Message
                End Try

                If Not SwErrore Then

                    With DBDataReader
                        If .HasRows Then

                            While .Read

                                Dim i As Int32 = 0

                                SIDTipoGruppoSupporto1 = .GetGuid(i) : i += 1
                                DescrizioneTipoGruppoSupporto1 = .GetString(i).Trim : i += 1
                                ' A stored SID counts as present only when its row is also
                                ' authorized. An existing but unauthorized level-1 type therefore
                                ' fails the check like a missing one.
                                If .GetBoolean(i) Or Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione And Me.SIDTipoGruppoSupporto1PredefinitoSuOggetto = SIDTipoGruppoSupporto1 Then
                                    If SIDTipoGruppoSupporto1 = Me.SIDTipoGruppoSupporto1Selezionato Then SwTipoGruppoSupporto1Presente = True
                                    If Not SwAutorizzato Then
                                        SwAutorizzato = True
                                        SIDTipoGruppoSupporto1DefaultDaSelezionare = SIDTipoGruppoSupporto1
                                        DescrizioneTipoGruppoSupporto1DefaultDaSelezionare = DescrizioneTipoGruppoSupporto1
                                    End If

                                End If

                            End While

                        End If
                        .Close()
                    End With

                Else
                    ' The check shows query errors unconditionally, regardless of
                    ' SwMostraMessaggiErrore_inherited and of its SwMostraMessaggi argument.
                    ' SwErrore stays True, so the function returns True.
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

            Else
                ' Reached when the system-row query fails. The sorted query is skipped, and the
                ' function returns True.
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            DBConnection.Close()
        End If

        ' A database error skips this block, so Valore stays True and the caller keeps the current
        ' selection.
        If Not SwErrore Then

            ' SwAutorizzato records whether any authorized row exists;
            ' SwTipoGruppoSupporto1Presente records whether the stored SID is among those rows.
            If SwAutorizzato Then

                ' Valore turns False when the stored SID is missing from the authorized rows. When
                ' no row is authorized at all, the Else branch also returns False, but no
                ' replacement is chosen.
                If Not SwTipoGruppoSupporto1Presente Then

                    Valore = False
                    ' The message and the replacement of the initial SID happen only while
                    ' SwStoppaMessaggiDiErroreSuccessivi is False. Setting it here also silences
                    ' the messages of the lower levels in the same pass.
                    If Not SwStoppaMessaggiDiErroreSuccessivi Then
                        SwStoppaMessaggiDiErroreSuccessivi = True
                        If SwMostraMessaggi Then
                            MsgBox(My.Resources.Il_tipo_di_gruppo_di_supporto_di_primo_livello_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema & ". " & My.Resources.Il_nuovo_tipo_di_gruppo_di_supporto_di_primo_livello_selezionato_è & " " & DescrizioneTipoGruppoSupporto1DefaultDaSelezionare, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                        End If
                        ' The replacement is written to the initial SID, which the property
                        ' returns while SwControlloMaiRenderizzato is True. Any later read of
                        ' SIDTipoGruppoSupporto1Selezionato, including the filters of the
                        ' lower-level checks, therefore uses the replacement.
                        Me.SIDTipoGruppoSupporto1SelezionatoIniziale = SIDTipoGruppoSupporto1DefaultDaSelezionare
                        ' These nested checks run with SwStoppaMessaggiDiErroreSuccessivi already
                        ' True, so they show no authorization message and store no replacement,
                        ' and their return values are not used. Query errors inside them are still
                        ' shown.
                        ControllaSIDTipoGruppoSupporto2AutorizzatoPerNuovoTipoProblema(False)
                        ControllaSIDGruppoSupportoAutorizzatoPerNuovoTipoProblema(False)
                    End If

                End If

            Else

                ' No replacement is stored here, so the initial level-1 SID keeps its previous
                ' value, and the caller then empties the combos.
                Valore = False
                If Not SwStoppaMessaggiDiErroreSuccessivi Then
                    If SwMostraMessaggi Then
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_gruppo_di_supporto_di_primo_livello_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    SwStoppaMessaggiDiErroreSuccessivi = True
                End If

            End If
        End If

        ' True means the stored level-1 SID is authorized, or a database error prevented the
        ' check. False means a mismatch, or no authorized level-1 type at all.
        Return Valore

    End Function

    ''' <summary>
    ''' Same rule as the level-1 check, limited to the children of the stored level-1 SID. A failure
    ''' replaces only SIDTipoGruppoSupporto2SelezionatoIniziale.
    ''' </summary>
    Private Function ControllaSIDTipoGruppoSupporto2AutorizzatoPerNuovoTipoProblema(SwMostraMessaggi As Boolean) As Boolean

        Dim DBConnection As SqlConnection
        Dim DBCommand As SqlCommand
        Dim DBDataReader As SqlDataReader = Nothing
        Dim DBL43SQL As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDTipoGruppoSupporto2 As Guid
        Dim DescrizioneTipoGruppoSupporto2 As String
        Dim SwAutorizzato As Boolean = False
        Dim SwTipoGruppoSupporto2Presente As Boolean = False
        Dim SIDTipoGruppoSupporto2DefaultDaSelezionare As Guid = GUID_NULLO
        Dim DescrizioneTipoGruppoSupporto2DefaultDaSelezionare As String = ""
        Dim Valore As Boolean = True

        DBConnection = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))
        Try
            DBConnection.Open()
        Catch myException As Exception
            SwErrore = True
            MessaggioErrore = myException.Message
        End Try

        If Not SwErrore Then

            ' SIDTipoGruppoSupporto1 is selected only to be skipped, so the description and the
            ' authorization bit sit at ordinals 2 and 3.
            DBL43SQL = "Select SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2,"

            If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then

                DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                DBL43SQL &= "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                DBL43SQL &= "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                DBL43SQL &= "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                DBL43SQL &= "         SIDTipoGruppoSupporto1,"
                DBL43SQL &= "         SIDTipoGruppoSupporto2,"
                DBL43SQL &= "         '" & GUID_NULLO.ToString & "')"

            Else
                DBL43SQL &= " cast(1 as bit)"
            End If

            DBL43SQL &= " from TipiGruppoSupporto2"
            DBL43SQL &= " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"
            ' SIDTipoGruppoSupporto1Selezionato is read through the property. While
            ' SwControlloMaiRenderizzato is True, that is the stored initial level-1 SID, possibly
            ' the replacement the level-1 check just chose.
            DBL43SQL &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1Selezionato.ToString & "'"
            DBL43SQL &= "   and SIDTipoGruppoSupporto2 = '" & GUID_SISTEMA.ToString & "'"

            SwErrore = False
            DBCommand = New SqlCommand(DBL43SQL, DBConnection)
            Try
                DBDataReader = DBCommand.ExecuteReader()
            Catch myerror As Exception
                SwErrore = True
                MessaggioErrore = myerror.Message
            End Try

            If Not SwErrore Then

                With DBDataReader
                    If .HasRows Then

                        ' This check reads the system-row result with a loop, where the level-1
                        ' and group checks read a single row; each row gets the same test.
                        While .Read

                            Dim i As Int32 = 0

                            'Mi scarto l'SIDTipoGruppoSupporto1
                            .GetGuid(i) : i += 1

                            SIDTipoGruppoSupporto2 = .GetGuid(i) : i += 1
                            DescrizioneTipoGruppoSupporto2 = .GetString(i).Trim : i += 1
                            If .GetBoolean(i) Or Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione And Me.SIDTipoGruppoSupporto2PredefinitoSuOggetto = SIDTipoGruppoSupporto2 Then
                                ' Example: the children are System (bit 0), "Desktop" (bit 1) and
                                ' "Server" (bit 0), the stored level 2 is "Server", and the flag
                                ' is False. SwAutorizzato becomes True at "Desktop", "Server" is
                                ' never present, so the check fails and "Desktop" is the
                                ' replacement.
                                If SIDTipoGruppoSupporto2 = Me.SIDTipoGruppoSupporto2Selezionato Then SwTipoGruppoSupporto2Presente = True
                                If Not SwAutorizzato Then
                                    SwAutorizzato = True
                                    SIDTipoGruppoSupporto2DefaultDaSelezionare = SIDTipoGruppoSupporto2
                                    DescrizioneTipoGruppoSupporto2DefaultDaSelezionare = DescrizioneTipoGruppoSupporto2
                                End If
                            End If

                        End While

                    End If
                    .Close()
                End With

                DBL43SQL = "Select SIDTipoGruppoSupporto1, SIDTipoGruppoSupporto2, DescrizioneTipoGruppoSupporto2,"

                If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then

                    DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                    DBL43SQL &= "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                    DBL43SQL &= "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                    DBL43SQL &= "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                    DBL43SQL &= "         SIDTipoGruppoSupporto1,"
                    DBL43SQL &= "         SIDTipoGruppoSupporto2,"
                    DBL43SQL &= "         '" & GUID_NULLO.ToString & "')"

                Else
                    DBL43SQL &= " cast(1 as bit)"
                End If

                DBL43SQL &= " from TipiGruppoSupporto2"
                DBL43SQL &= " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"
                DBL43SQL &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1Selezionato.ToString & "'"
                DBL43SQL &= "   and SIDTipoGruppoSupporto2 <> '" & GUID_SISTEMA.ToString & "'"
                DBL43SQL &= " order by DescrizioneTipoGruppoSupporto2"

                SwErrore = False
                DBCommand = New SqlCommand(DBL43SQL, DBConnection)
                Try
                    DBDataReader = DBCommand.ExecuteReader()
                Catch myerror As Exception
                    SwErrore = True
                    MessaggioErrore = myerror.Message
                End Try

                If Not SwErrore Then

                    With DBDataReader
                        If .HasRows Then

                            While .Read

                                Dim i As Int32 = 0

                                'Mi scarto l'SID
                                .GetGuid(i) : i += 1

                                SIDTipoGruppoSupporto2 = .GetGuid(i) : i += 1
                                DescrizioneTipoGruppoSupporto2 = .GetString(i).Trim : i += 1
                                If .GetBoolean(i) Or Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione And Me.SIDTipoGruppoSupporto2PredefinitoSuOggetto = SIDTipoGruppoSupporto2 Then
                                    If SIDTipoGruppoSupporto2 = Me.SIDTipoGruppoSupporto2Selezionato Then SwTipoGruppoSupporto2Presente = True
                                    If Not SwAutorizzato Then
                                        SwAutorizzato = True
                                        SIDTipoGruppoSupporto2DefaultDaSelezionare = SIDTipoGruppoSupporto2
                                        DescrizioneTipoGruppoSupporto2DefaultDaSelezionare = DescrizioneTipoGruppoSupporto2
                                    End If

                                End If

                            End While

                        End If
                        .Close()
                    End With

                Else
                    ' Shown regardless of any message flag, as in the level-1 check.
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            DBConnection.Close()
        End If

        If Not SwErrore Then

            If SwAutorizzato Then

                If Not SwTipoGruppoSupporto2Presente Then

                    Valore = False
                    If Not SwStoppaMessaggiDiErroreSuccessivi Then
                        SwStoppaMessaggiDiErroreSuccessivi = True
                        If SwMostraMessaggi Then
                            MsgBox(My.Resources.Il_tipo_di_gruppo_di_supporto_di_secondo_livello_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema & ". " & My.Resources.Il_nuovo_tipo_di_gruppo_di_supporto_di_secondo_livello_selezionato_è & " " & DescrizioneTipoGruppoSupporto2DefaultDaSelezionare, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                        End If
                        ' Only level 2 changes. The stored level-1 SID stays, so the group is then
                        ' checked under the old level-1 SID and the new level-2 SID.
                        Me.SIDTipoGruppoSupporto2SelezionatoIniziale = SIDTipoGruppoSupporto2DefaultDaSelezionare
                        ' The flag is already True here, so despite the True argument this call
                        ' shows no authorization message and stores no group replacement. Its
                        ' result is not used.
                        ControllaSIDGruppoSupportoAutorizzatoPerNuovoTipoProblema(True)
                    End If

                End If

            Else

                ' Reached when the parent has no authorized child. No replacement is stored, and
                ' the caller empties the combos.
                Valore = False
                If Not SwStoppaMessaggiDiErroreSuccessivi Then
                    If SwMostraMessaggi Then
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_gruppo_di_supporto_di_secondo_livello_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    SwStoppaMessaggiDiErroreSuccessivi = True
                End If
            End If
        End If

        Return Valore

    End Function

    ''' <summary>
    ''' Same rule for groups, limited to the stored level-1 and level-2 SIDs. A failure replaces
    ''' only SIDGruppoSupportoSelezionatoIniziale.
    ''' </summary>
    Private Function ControllaSIDGruppoSupportoAutorizzatoPerNuovoTipoProblema(SwMostraMessaggi As Boolean) As Boolean

        Dim DBConnection As SqlConnection
        Dim DBCommand As SqlCommand
        Dim DBDataReader As SqlDataReader = Nothing
        Dim DBL43SQL As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDGruppoSupporto As Guid
        Dim DescrizioneGruppoSupporto As String
        Dim SwAutorizzato As Boolean = False
        Dim SwGruppoSupportoPresente As Boolean = False
        Dim SIDGruppoSupportoDefaultDaSelezionare As Guid = GUID_NULLO
        Dim DescrizioneGruppoSupportoDefaultDaSelezionare As String = ""
        Dim Valore As Boolean = True

        DBConnection = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))
        Try
            DBConnection.Open()
        Catch myException As Exception
            SwErrore = True
            MessaggioErrore = myException.Message
        End Try

        If Not SwErrore Then

            ' Two columns plus the bit, so the bit sits at ordinal 2, as in the level-1 check.
            DBL43SQL = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto,"

            If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then

                DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                DBL43SQL &= "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                DBL43SQL &= "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                DBL43SQL &= "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                DBL43SQL &= "         SIDTipoGruppoSupporto1,"
                DBL43SQL &= "         SIDTipoGruppoSupporto2,"
                DBL43SQL &= "         SIDGruppoSupporto)"

            Else
                DBL43SQL &= " cast(1 as bit)"
            End If

            DBL43SQL &= " from GruppiSupporto"
            DBL43SQL &= " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"
            ' Both parents are read through the properties. After a replacement by the level-1 or
            ' level-2 check, they return the new stored SIDs.
            DBL43SQL &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1Selezionato.ToString & "'"
            DBL43SQL &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2Selezionato.ToString & "'"
            DBL43SQL &= "   and SIDGruppoSupporto = '" & GUID_SISTEMA.ToString & "'"

            SwErrore = False
            DBCommand = New SqlCommand(DBL43SQL, DBConnection)
            Try
                DBDataReader = DBCommand.ExecuteReader()
            Catch myerror As Exception
                SwErrore = True
                MessaggioErrore = myerror.Message
            End Try

            If Not SwErrore Then

                With DBDataReader
                    If .HasRows Then

                        .Read()

                        Dim i As Int32 = 0
                        SIDGruppoSupporto = .GetGuid(i) : i += 1
                        DescrizioneGruppoSupporto = .GetString(i).Trim : i += 1
                        ' For the system group, the object-default exception compares
                        ' SIDGruppoSupportoPredefinitoSuOggetto and uses only the assignment flag.
                        If .GetBoolean(i) Or Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione And Me.SIDGruppoSupportoPredefinitoSuOggetto = SIDGruppoSupporto Then
                            If SIDGruppoSupporto = Me.SIDGruppoSupportoSelezionato Then SwGruppoSupportoPresente = True
                            If Not SwAutorizzato Then
                                SwAutorizzato = True
                                SIDGruppoSupportoDefaultDaSelezionare = SIDGruppoSupporto
                                DescrizioneGruppoSupportoDefaultDaSelezionare = DescrizioneGruppoSupporto
                            End If
                        End If

                    End If
                    .Close()
                End With

                DBL43SQL = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto,"

                If Me.SIDTipoProblema1_inherited <> GUID_NULLO Then

                    DBL43SQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & Me.SIDOrganizzazione_inherited.ToString & "',"
                    DBL43SQL &= "         '" & Me.SIDTipoProblema1_inherited.ToString & "',"
                    DBL43SQL &= "         '" & Me.SIDTipoProblema2_inherited.ToString & "',"
                    DBL43SQL &= "         '" & Me.SIDTipoProblema3_inherited.ToString & "',"
                    DBL43SQL &= "         SIDTipoGruppoSupporto1,"
                    DBL43SQL &= "         SIDTipoGruppoSupporto2,"
                    DBL43SQL &= "         SIDGruppoSupporto)"

                Else
                    DBL43SQL &= " cast(1 as bit)"
                End If

                DBL43SQL &= " from GruppiSupporto"
                DBL43SQL &= " where SIDOrganizzazione = '" & Me.SIDOrganizzazione_inherited.ToString & "'"
                DBL43SQL &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1Selezionato.ToString & "'"
                DBL43SQL &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2Selezionato.ToString & "'"
                DBL43SQL &= "   and SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"
                DBL43SQL &= " order by DescrizioneGruppoSupporto"

                SwErrore = False
                DBCommand = New SqlCommand(DBL43SQL, DBConnection)
                Try
                    DBDataReader = DBCommand.ExecuteReader()
                Catch myerror As Exception
                    SwErrore = True
                    MessaggioErrore = myerror.Message
                End Try

                If Not SwErrore Then

                    With DBDataReader
                        If .HasRows Then

                            While .Read

                                Dim i As Int32 = 0

                                SIDGruppoSupporto = .GetGuid(i) : i += 1
                                DescrizioneGruppoSupporto = .GetString(i).Trim : i += 1
                                ' Example: the groups are System (bit 0), "Help desk" (bit 1) and
                                ' "Rete" (bit 1), and the stored group is "Rete". SwAutorizzato
                                ' becomes True at "Help desk", "Rete" is found present, and the
                                ' check returns True with no replacement.
                                If .GetBoolean(i) Or Me.SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione And Me.SIDGruppoSupportoPredefinitoSuOggetto = SIDGruppoSupporto Then
                                    If SIDGruppoSupporto = Me.SIDGruppoSupportoSelezionato Then SwGruppoSupportoPresente = True
                                    If Not SwAutorizzato Then
                                        SwAutorizzato = True
                                        SIDGruppoSupportoDefaultDaSelezionare = SIDGruppoSupporto
                                        DescrizioneGruppoSupportoDefaultDaSelezionare = DescrizioneGruppoSupporto
                                    End If
                                End If

                            End While

                        End If
                        .Close()
                    End With

                Else
                    MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            DBConnection.Close()
        End If

        If Not SwErrore Then

            If SwAutorizzato Then

                If Not SwGruppoSupportoPresente Then

                    ' A group replacement is stored only when this check runs with the flag still
                    ' False. In a pass, that happens only after both type checks have passed.
                    Valore = False
                    If Not SwStoppaMessaggiDiErroreSuccessivi Then
                        SwStoppaMessaggiDiErroreSuccessivi = True
                        If SwMostraMessaggi Then
                            MsgBox(My.Resources.Il_gruppo_di_supporto_precedentemente_assegnato_al_ticket_non_è_autorizzato_per_il_nuovo_tipo_di_problema & ". " & My.Resources.Il_nuovo_gruppo_di_supporto_selezionato_è & " " & DescrizioneGruppoSupportoDefaultDaSelezionare, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                        End If
                        ' The replacement is the first authorized group under the stored level-1
                        ' and level-2 SIDs: the system group if it qualifies, otherwise the first
                        ' by description.
                        Me.SIDGruppoSupportoSelezionatoIniziale = SIDGruppoSupportoDefaultDaSelezionare
                    End If

                End If

            Else

                ' Reached when the pair has no authorized group. No replacement is stored, and the
                ' caller empties the combos.
                Valore = False
                If Not SwStoppaMessaggiDiErroreSuccessivi Then
                    If SwMostraMessaggi Then
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_gruppi_di_supporto_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    SwStoppaMessaggiDiErroreSuccessivi = True
                End If
            End If
        End If

        ' True means the stored group is authorized, or a database error prevented the check.
        ' False means a mismatch, or no authorized group under the pair.
        Return Valore

    End Function


    ''' <summary>
    ''' The first call after a load selects the stored initial SIDs. The properties then switch to
    ''' reading the combos. Later calls rebuild all lists and keep the current selection by SID.
    ''' </summary>
    Public Sub Renderizza()

        ' The flag is cleared before loading, so inside CaricaControlli_Livello1 the lower loaders
        ' take their parent SID from the combos rather than from the stored initial values.
        If SwControlloMaiRenderizzato_inherited Then
            SwControlloMaiRenderizzato_inherited = False
            ' The initial SIDs here may be replacements stored by the authorization checks since
            ' the last load.
            CaricaControlli_Livello1(Me.SIDTipoGruppoSupporto1SelezionatoIniziale, Me.SIDTipoGruppoSupporto2SelezionatoIniziale, Me.SIDGruppoSupportoSelezionatoIniziale)
        Else
            ' The three arguments are read from the combos before CaricaControlli_Livello1 empties
            ' them. This lets a later render rebuild the lists and keep the current selection by
            ' SID.
            CaricaControlli_Livello1(Me.SIDTipoGruppoSupporto1Selezionato, Me.SIDTipoGruppoSupporto2Selezionato, Me.SIDGruppoSupportoSelezionato)
        End If

    End Sub

    ''' <summary>
    ''' Level 1 is the first stop of the tab order set by the Load handler.
    ''' </summary>
    Public Sub SetFocusIniziale()

        ImageComboBoxTipiGruppoSupporto1.Focus()

    End Sub

#Region "Proprieta' pubbliche"

    ''' <summary>
    ''' SID of the level-1 type. GUID_NULLO when nothing is selected, or the stored initial value
    ''' before the first render.
    ''' </summary>
    Public ReadOnly Property SIDTipoGruppoSupporto1Selezionato As Guid
        Get

            Dim OggettoGruppoSupporto As OggettoGruppoSupporto

            ' SelectedItem is Nothing when no entry is selected (SelectedIndex -1 or an empty
            ' list). The exception is caught and an object filled with GUID_NULLO takes its place,
            ' so an empty selection yields GUID_NULLO.
            Try
                ' A Tag of a different type makes CType throw, and the Catch handles that case
                ' too.
                OggettoGruppoSupporto = CType(ImageComboBoxTipiGruppoSupporto1.SelectedItem.Tag, OggettoGruppoSupporto)
            Catch mySystemException As Exception
                ' This fallback object is built on every read without a selection, so an empty
                ' combo never makes the getter throw.
                OggettoGruppoSupporto = New OggettoGruppoSupporto(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            End Try

            ' Until Renderizza has run after a load, this getter returns the stored initial SID,
            ' not the combo's value. Callers and the three authorization checks therefore see the
            ' SID they passed, or the one a check just put in its place, even while the combo is
            ' empty or stale. The Try above still runs, but its result is only used on the
            ' rendered path.
            If SwControlloMaiRenderizzato_inherited Then
                Return SIDTipoGruppoSupporto1SelezionatoIniziale
            Else
                Return OggettoGruppoSupporto.SIDTipoGruppoSupporto1
            End If

        End Get
    End Property

    ''' <summary>
    ''' Same pattern as the level-1 property. After the first render, it returns the level-2 SID
    ''' from the selected item's Tag.
    ''' </summary>
    Public ReadOnly Property SIDTipoGruppoSupporto2Selezionato As Guid
        Get

            Dim OggettoGruppoSupporto As OggettoGruppoSupporto

            Try
                OggettoGruppoSupporto = CType(ImageComboBoxTipiGruppoSupporto2.SelectedItem.Tag, OggettoGruppoSupporto)
            Catch mySystemException As Exception
                OggettoGruppoSupporto = New OggettoGruppoSupporto(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            End Try

            If SwControlloMaiRenderizzato_inherited Then
                Return SIDTipoGruppoSupporto2SelezionatoIniziale
            Else
                Return OggettoGruppoSupporto.SIDTipoGruppoSupporto2
            End If

        End Get
    End Property

    ''' <summary>
    ''' Same pattern as the level-1 property. After the first render, it returns the group SID from
    ''' the selected item's Tag.
    ''' </summary>
    Public ReadOnly Property SIDGruppoSupportoSelezionato As Guid
        Get

            Dim OggettoGruppoSupporto As OggettoGruppoSupporto

            Try
                OggettoGruppoSupporto = CType(ImageComboBoxGruppiSupporto.SelectedItem.Tag, OggettoGruppoSupporto)
            Catch mySystemException As Exception
                OggettoGruppoSupporto = New OggettoGruppoSupporto(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            End Try

            If SwControlloMaiRenderizzato_inherited Then
                Return SIDGruppoSupportoSelezionatoIniziale
            Else
                Return OggettoGruppoSupporto.SIDGruppoSupporto
            End If

        End Get
    End Property

    ''' <summary>
    ''' Exposes the base class flag. Every user change, mode change and failed authorization check
    ''' in this class sets it to True, and nothing here sets it back to False.
    ''' </summary>
    Public ReadOnly Property SwControlloModificatoMaNonSalvato As Boolean
        Get
            Return MyBase.SwControlloModificatoMaNonSalvato_inherited
        End Get
    End Property

#End Region

End Class
