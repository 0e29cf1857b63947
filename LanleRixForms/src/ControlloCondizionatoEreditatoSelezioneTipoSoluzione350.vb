' Implements a user control that picks a solution type on three cascading levels, each an image
' combo with a notes box showing the selected type's notes. A CaricaDati variant stores the
' configuration, organization, optional problem types or ticket coordinates and the SIDs to
' preselect, then clears the combos. Renderizza queries level 1, and each lower level is then
' loaded from its parent's actual selection, marking rows through an authorization SQL function
' when a first-level problem type is set. Flags from the base control steer the flow: the
' never-rendered flag makes the Selezionato properties return the stored initial SIDs, and the
' loading flag mutes the SelectedIndexChanged handlers while code fills the combos. Operator
' changes reload the levels below and mark the control modified, and
' ModificaTipoProblemaInChiamataCorrente swaps problem types and checks whether each level still
' has authorized choices.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.ModuliStampa
''' <summary>
''' User control for choosing a three-level solution type with read-only notes. Call one of the
''' CaricaDati methods, then Renderizza to fill the combos. Each level is filtered by its parent
''' and, when a problem type is set, by the authorization function.
''' </summary>
Public Class ControlloCondizionatoEreditatoSelezioneTipoSoluzione350

#Region "Dichiarazioni eventi"

#End Region

#Region "Dichiarazione variabili private"
    ''' <summary>
    ''' The initial SIDs are used by the first Renderizza and returned by the Selezionato properties
    ''' until then.
    ''' </summary>
    Private SIDTipoSoluzione1SelezionatoIniziale_internal As Guid = GUID_NULLO
    Private SIDTipoSoluzione2SelezionatoIniziale_internal As Guid = GUID_NULLO
    Private SIDTipoSoluzione3SelezionatoIniziale_internal As Guid = GUID_NULLO

    Private TipoOggetto_internal As TipoOggettoChiamata
    Private SIDOggetto_internal As Guid

    ''' <summary>
    ''' Chooses which authorization function filters the three loaders; CaricaDati does not change
    ''' it.
    ''' </summary>
    Private TipoAutorizzazioneTipoSoluzione_internal As TipoAutorizzazioneTipoSoluzione = TipoAutorizzazioneTipoSoluzione.CHIUSURA
    ''' <summary>
    ''' Shared by the three check functions, so only the first failing level shows a message.
    ''' </summary>
    Private SwStoppaMessaggiDiErroreSuccessivi_internal As Boolean = False
#End Region


#Region "Metodi sovrascritti"

    ''' <summary>
    ''' Loads without a ticket. The problem-type SIDs and TipoAutorizzazioneTipoSoluzione_internal
    ''' keep their current values, and nothing is read from the database until Renderizza.
    ''' </summary>
    Public Sub CaricaDati(ByVal TipoConfigurazioneControllo As TipoConfigurazioneControllo, _
                                    ByVal SwMostraMessaggiErrore As Boolean,
                                    ByVal SwConsentiComboBoxVuoti As Boolean,
                                    ByVal NomeServer As String, _
                                    ByVal NomeDatabase As String, _
                                    ByVal ConnectionTimeOut As Short, _
                                    ByVal SIDOrganizzazione As Guid, _
                                    ByVal SIDTipoSoluzione1SelezionatoIniziale As Guid, _
                                    ByVal SIDTipoSoluzione2SelezionatoIniziale As Guid, _
                                    ByVal SIDTipoSoluzione3SelezionatoIniziale As Guid)

        ' Configuration, error-message switch and connection settings go to the shared
        ' initialization first; nothing else in this method opens a connection, so a wrong server
        ' or database name only shows up at Renderizza.
        InizializzaControllo(TipoConfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)

        ' Until Renderizza runs, the Selezionato properties return the initial SIDs set below,
        ' because the combos are cleared at the end of this method.
        SwControlloMaiRenderizzato_inherited = True

        ' Each query in this control filters by organization through @SIDOrganizzazione, so this
        ' SID limits which solution types can appear on all three levels.
        SIDOrganizzazione_inherited = SIDOrganizzazione

        ' Stored rather than applied: the combos are emptied below and stay empty until Renderizza
        ' passes these three SIDs to the level-1 cascade as the items to preselect.
        Me.SIDTipoSoluzione1SelezionatoIniziale_internal = SIDTipoSoluzione1SelezionatoIniziale
        Me.SIDTipoSoluzione2SelezionatoIniziale_internal = SIDTipoSoluzione2SelezionatoIniziale
        Me.SIDTipoSoluzione3SelezionatoIniziale_internal = SIDTipoSoluzione3SelezionatoIniziale

        ' With empty combos allowed, a level whose stored SID is not among the listed rows stays
        ' unselected instead of falling back to its first item, and the cascade then clears the
        ' levels below it.
        SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti

        ' The unauthorized-item switches are not written here either, so they keep whatever an
        ' earlier load set; the combos are emptied so no rows from a previous load remain visible.
        ResettaImageComboBox()

    End Sub

    ''' <summary>
    ''' Solution types are filtered by authorization for the given problem types under the given
    ''' authorization kind (closure or disapproval).
    ''' </summary>
    Public Sub CaricaDatiConTipoProblema(ByVal TipoconfigurazioneControllo As TipoConfigurazioneControllo, _
                                                   ByVal SwMostraMessaggiErrore As Boolean, _
                                                   ByVal SwMostraElementiNonAutorizzati As Boolean, _
                                                   ByVal SwMostraSoloElementiNonAutorizzatiNecessari As Boolean, _
                                                   ByVal TipoAutorizzazioneTipoSoluzione As TipoAutorizzazioneTipoSoluzione, _
                                                   ByVal SwConsentiComboBoxVuoti As Boolean, _
                                                   ByVal NomeServer As String, _
                                                   ByVal NomeDatabase As String, _
                                                   ByVal ConnectionTimeOut As Short, _
                                                   ByVal SIDOrganizzazione As Guid, _
                                                   ByVal SIDTipoProblema1 As Guid, _
                                                   ByVal SIDTipoProblema2 As Guid, _
                                                   ByVal SIDTipoProblema3 As Guid, _
                                                   ByVal SIDTipoSoluzione1SelezionatoIniziale As Guid, _
                                                   ByVal SIDTipoSoluzione2SelezionatoIniziale As Guid, _
                                                   ByVal SIDTipoSoluzione3SelezionatoIniziale As Guid)

        InizializzaControllo(TipoconfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)

        ' Marks a fresh load, so the next Renderizza takes the SIDs passed below instead of
        ' reading the current combo selection.
        SwControlloMaiRenderizzato_inherited = True

        ' The chosen kind decides which SQL function the three loaders put in their select list
        ' and which wording the no-usable-type warning uses; only CHIUSURA and DISAPPROVAZIONE are
        ' handled by the loaders.
        Me.TipoAutorizzazioneTipoSoluzione_internal = TipoAutorizzazioneTipoSoluzione

        SIDOrganizzazione_inherited = SIDOrganizzazione

        ' Only SIDTipoProblema1 decides whether authorization applies: when it is GUID_NULLO each
        ' loader selects cast(1 as bit) and treats all rows as authorized, whatever the second and
        ' third problem types hold.
        SIDTipoProblema1_inherited = SIDTipoProblema1
        SIDTipoProblema2_inherited = SIDTipoProblema2
        SIDTipoProblema3_inherited = SIDTipoProblema3

        ' Kept for the first Renderizza, where each one is looked for among the rows of its level;
        ' a SID that is not listed leads to the fallback selection.
        Me.SIDTipoSoluzione1SelezionatoIniziale_internal = SIDTipoSoluzione1SelezionatoIniziale
        Me.SIDTipoSoluzione2SelezionatoIniziale_internal = SIDTipoSoluzione2SelezionatoIniziale
        Me.SIDTipoSoluzione3SelezionatoIniziale_internal = SIDTipoSoluzione3SelezionatoIniziale

        ' Decides whether rows the authorization function rejects are listed at all; when listed
        ' they get the forbidden icon and a localized suffix.
        SwMostraElementiNonAutorizzati_inherited = SwMostraElementiNonAutorizzati

        ' "Only needed" is forced to False when unauthorized items are hidden, so that flag has an
        ' effect only together with SwMostraElementiNonAutorizzati.
        If SwMostraElementiNonAutorizzati_inherited Then
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = SwMostraSoloElementiNonAutorizzatiNecessari
        Else
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False
        End If

        ' Same meaning as in CaricaDati: with empty combos allowed, a level with no matching SID
        ' is left unselected.
        SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti

        ResettaImageComboBox()

    End Sub

    ''' <summary>
    ''' The problem types and initial solution SIDs come from the ticket identified by type, year
    ''' and number rather than from the caller.
    ''' </summary>
    Public Sub CaricaDatiConChiamata(ByVal TipoconfigurazioneControllo As TipoConfigurazioneControllo, _
                                                ByVal SwMostraMessaggiErrore As Boolean, _
                                                ByVal SwMostraElementiNonAutorizzati As Boolean, _
                                                ByVal SwMostraSoloElementiNonAutorizzatiNecessari As Boolean, _
                                                ByVal TipoAutorizzazioneTipoSoluzione As TipoAutorizzazioneTipoSoluzione, _
                                                ByVal SwConsentiComboBoxVuoti As Boolean, _
                                                ByVal NomeServer As String, _
                                                ByVal NomeDatabase As String, _
                                                ByVal ConnectionTimeOut As Short, _
                                                ByVal SIDOrganizzazione As Guid, _
                                                ByVal SIDTipoChiamata As Guid, _
                                                ByVal AnnoRiferimento As Int16, _
                                                ByVal NumeroChiamata As Integer, _
                                                ByVal TipoSelezioneControllo As TipoAutorizzazioneGruppoSupporto)


        ' Unlike the other two loads, this one reaches the database at once through
        ' CaricaDatiChiamata below, so the connection settings must be valid when it is called.
        InizializzaControllo(TipoconfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)

        SwControlloMaiRenderizzato_inherited = True

        ' Stored before the ticket read, although that read does not use it; it matters only for
        ' the loaders during Renderizza.
        Me.TipoAutorizzazioneTipoSoluzione_internal = TipoAutorizzazioneTipoSoluzione

        SIDOrganizzazione_inherited = SIDOrganizzazione

        ' The ticket type, year and number go into the base-class fields, where CaricaDatiChiamata
        ' takes them as query parameters together with the organization.
        SIDTipoChiamata_inherited = SIDTipoChiamata
        AnnoRiferimento_inherited = AnnoRiferimento
        NumeroChiamata_inherited = NumeroChiamata

        ' CaricaDatiChiamata relies on the organization, ticket type, year and number set just
        ' above. It overwrites the problem types and the initial solution SIDs with those stored
        ' on the ticket.
        CaricaDatiChiamata()

        ' Set after the ticket read, which ignores these switches; they only shape the combo
        ' contents during Renderizza.
        SwMostraElementiNonAutorizzati_inherited = SwMostraElementiNonAutorizzati

        If SwMostraElementiNonAutorizzati_inherited Then
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = SwMostraSoloElementiNonAutorizzatiNecessari
        Else
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False
        End If

        SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti

        ' Emptied after the ticket read, so the problem types and initial SIDs it stored take
        ' effect only at the next Renderizza.
        ResettaImageComboBox()

    End Sub

    ''' <summary>
    ''' Replaces the problem types after a load and tests, level by level, whether authorized
    ''' solution types remain for the stored choice under the new types. The combos are not reloaded
    ''' here: when all checks pass they keep their current items until the next Renderizza, and on
    ''' failure they are emptied.
    ''' </summary>
    Public Sub ModificaTipoProblemaInChiamataCorrente(ByVal SIDTipoProblema1 As Guid, _
                                                        ByVal SIDTipoProblema2 As Guid, _
                                                        ByVal SIDTipoProblema3 As Guid)

        ' The new problem types take effect at once for the checks below and for each later loader
        ' query, since both read these base-class fields.
        SIDTipoProblema1_inherited = SIDTipoProblema1
        SIDTipoProblema2_inherited = SIDTipoProblema2
        SIDTipoProblema3_inherited = SIDTipoProblema3

        ' Setting the never-rendered flag before the checks makes SIDTipoSoluzione1/2/3Selezionato
        ' return the initial SIDs stored at load, not the combos' current selection. This holds
        ' both in the checks below and in the next Renderizza.
        SwControlloMaiRenderizzato_inherited = True

        ' Levels are checked in order, and each check runs only if the previous one passed. The
        ' first failure marks the control modified and clears all three combos, which stay empty
        ' until Renderizza reloads them.
        If ControllaSIDTipoSoluzione1AutorizzatoPerNuovoTipoProblema(True) Then
            ' Level 2 is checked under the level-1 SID that SIDTipoSoluzione1Selezionato returns,
            ' which with the flag just set is the initial SID stored at load, not the item visible
            ' in the combo.
            If ControllaSIDTipoSoluzione2AutorizzatoPerNuovoTipoProblema(True) Then
                ' Level 3 is checked under the stored level-1 and level-2 SIDs, with rows whose
                ' SID equals GUID_SISTEMA left out.
                If ControllaSIDTipoSoluzione3AutorizzatoPerNuovoTipoProblema(True) Then
                Else
                    ' The modified flag is exposed through SwControlloModificatoMaNonSalvato, so
                    ' the caller sees a change even though the operator picked nothing.
                    SwControlloModificatoMaNonSalvato_inherited = True

                    ResettaImageComboBox()
                End If
            Else
                SwControlloModificatoMaNonSalvato_inherited = True

                ResettaImageComboBox()
            End If
        Else
            ' A level-1 failure skips the level-2 and level-3 queries entirely, so at most one
            ' database round trip fails per call.
            SwControlloModificatoMaNonSalvato_inherited = True

            ResettaImageComboBox()

        End If

    End Sub

    ''' <summary>
    ''' Only the note boxes are refreshed from the current selections; the combos are not reloaded.
    ''' </summary>
    Friend Overrides Sub ControllaValorizzazioneControllo()

        ' Each call reads the notes from the selected item's tag object, or blanks the box when
        ' its level has no selection.
        VisualizzaValoriTipoSoluzione1()

        VisualizzaValoriTipoSoluzione2()

        VisualizzaValoriTipoSoluzione3()

    End Sub

    ''' <summary>
    ''' Applies the configuration chosen at load to the combos and note boxes. It runs at the end of
    ''' each cascade load and after a level-3 change, so enabled states follow the items currently
    ''' in the combos.
    ''' </summary>
    Friend Overrides Sub ControllaVisualizzazioneControllo()

        ' A configuration value outside these three cases leaves all six controls as they are.
        Select Case TipoConfigurazioneControlloCorrente_inherited

            Case TipoConfigurazioneControllo.ENABLED
                ' In ENABLED mode a combo is enabled only when something is selected, so a level
                ' that is empty or left without a selection is disabled.
                If ImageComboBoxTipiSoluzione1.SelectedItem IsNot Nothing Then
                    ImageComboBoxTipiSoluzione1.Enabled = True
                Else
                    ImageComboBoxTipiSoluzione1.Enabled = False
                End If
                ' The notes stay read-only in ENABLED mode too; they only display the
                ' NoteTipoSoluzione1 text of the selected item.
                TextBoxNoteTipoSoluzione1.ReadOnly = True

                If ImageComboBoxTipiSoluzione2.SelectedItem IsNot Nothing Then
                    ImageComboBoxTipiSoluzione2.Enabled = True
                Else
                    ImageComboBoxTipiSoluzione2.Enabled = False
                End If
                TextBoxNoteTipoSoluzione2.ReadOnly = True

                If ImageComboBoxTipiSoluzione3.SelectedItem IsNot Nothing Then
                    ImageComboBoxTipiSoluzione3.Enabled = True
                Else
                    ImageComboBoxTipiSoluzione3.Enabled = False
                End If
                TextBoxNoteTipoSoluzione3.ReadOnly = True

            ' READ_ONLY disables the combos but leaves the note boxes enabled and read-only, so
            ' their text can still be scrolled and selected.
            Case TipoConfigurazioneControllo.READ_ONLY
                ImageComboBoxTipiSoluzione1.Enabled = False
                TextBoxNoteTipoSoluzione1.ReadOnly = True

                ImageComboBoxTipiSoluzione2.Enabled = False
                TextBoxNoteTipoSoluzione2.ReadOnly = True

                ImageComboBoxTipiSoluzione3.Enabled = False
                TextBoxNoteTipoSoluzione3.ReadOnly = True

            ' Only this case writes the note boxes' Enabled property; ENABLED and READ_ONLY leave
            ' it as it was.
            Case TipoConfigurazioneControllo.DISABLED
                ImageComboBoxTipiSoluzione1.Enabled = False
                TextBoxNoteTipoSoluzione1.Enabled = False

                ImageComboBoxTipiSoluzione2.Enabled = False
                TextBoxNoteTipoSoluzione2.Enabled = False

                ImageComboBoxTipiSoluzione3.Enabled = False
                TextBoxNoteTipoSoluzione3.Enabled = False

        End Select


    End Sub

    ''' <summary>
    ''' Fills the three combos from the database through the level-1 cascade, which loads levels 2
    ''' and 3, refreshes the notes and applies the enabled states. It can be called repeatedly, and
    ''' each call runs all the level queries again.
    ''' </summary>
    Public Sub Renderizza()

        If SwControlloMaiRenderizzato_inherited Then
            ' The flag must be cleared before loading. CaricaControlli_Livello1 reads
            ' SIDTipoSoluzione1Selezionato after filling the first combo, and with the flag still
            ' set it would get the initial SID instead of the item actually selected.
            SwControlloMaiRenderizzato_inherited = False

            ' On the first render the SIDs stored by the load method, or read from the ticket by
            ' CaricaDatiChiamata, choose the preselected items on all three levels.
            CaricaControlli_Livello1(SIDTipoSoluzione1SelezionatoIniziale_internal, SIDTipoSoluzione2SelezionatoIniziale_internal, SIDTipoSoluzione3SelezionatoIniziale_internal)
        Else
            ' The three SIDs are read from the current selection before the combos are cleared and
            ' refilled, so a re-render keeps the operator's choice wherever it is still offered.
            CaricaControlli_Livello1(SIDTipoSoluzione1Selezionato, SIDTipoSoluzione2Selezionato, SIDTipoSoluzione3Selezionato)
        End If

    End Sub

    ''' <summary>
    ''' Gives focus to the first-level combo, which also has TabIndex 0 after Load.
    ''' </summary>
    Public Sub SetFocusIniziale()

        ImageComboBoxTipiSoluzione1.Focus()

    End Sub

#End Region

#Region "Eventi Load e SelectedIndexChanged, Load dei controlli"

    ''' <summary>
    ''' Runs once when the control loads: it localizes the labels, makes their backgrounds
    ''' transparent and fixes the tab order, independently of any data load.
    ''' </summary>
    Private Sub ControlloCondizionatoEreditatoChiusura350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Counter for the tab order; each control takes the next value, so the six controls get 0
        ' to 5.
        Dim PrgTabIndex As Integer = 0

        ' Replaces the designer label text with localized resources.
        GlobalizzaControlli()

        ' The label color set in the designer is replaced at run time, so the labels take the
        ' background of their parent.
        LabelDescrizioneTipoSoluzione1.BackColor = Color.Transparent
        LabelDescrizioneTipoSoluzione2.BackColor = Color.Transparent
        LabelDescrizioneTipoSoluzione3.BackColor = Color.Transparent

        '
        PrgTabIndex = 0
        ' Tab order is set from 0 at run time, combo then notes for each level from top to bottom,
        ' replacing the designer values.
        ImageComboBoxTipiSoluzione1.TabIndex = PrgTabIndex

        ' Example: combo 1 gets 0, notes 1 get 1, combo 2 gets 2, notes 2 get 3, combo 3 gets 4,
        ' notes 3 get 5.
        PrgTabIndex += 1
        TextBoxNoteTipoSoluzione1.TabIndex = PrgTabIndex

        PrgTabIndex += 1
        ImageComboBoxTipiSoluzione2.TabIndex = PrgTabIndex

        PrgTabIndex += 1
        TextBoxNoteTipoSoluzione2.TabIndex = PrgTabIndex

        PrgTabIndex += 1
        ImageComboBoxTipiSoluzione3.TabIndex = PrgTabIndex

        PrgTabIndex += 1
        TextBoxNoteTipoSoluzione3.TabIndex = PrgTabIndex
    End Sub

    Private Sub ImageComboTipiTipoSoluzione1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiSoluzione1.Load

    End Sub

    ''' <summary>
    ''' Runs when the level-1 selection changes, whether the operator picked an item or code set
    ''' SelectedIndex; the loading flag separates the two cases.
    ''' </summary>
    Private Sub ImageComboTipiSoluzione1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiSoluzione1.SelectedIndexChanged

        ' Changes made while loading are ignored, so only operator changes mark the control
        ' modified and raise the base event.
        If Not SwControlloInCaricamento_inherited Then
            ' Set before the reload, so the control counts as modified even if the lower-level
            ' query then fails.
            SwControlloModificatoMaNonSalvato_inherited = True

            ' A new first level invalidates the lower ones. Level 2 is reloaded with no SID to
            ' preselect, so it takes its first item or stays empty depending on
            ' SwConsentiComboBoxVuoti, and level 3 follows from it.
            CaricaControlli_Livello2(SIDTipoSoluzione1Selezionato, GUID_NULLO, GUID_NULLO)

            ' Raised only after levels 2 and 3 are reloaded, so a listener reading the Selezionato
            ' properties sees the new lower selections.
            EseguiEventoClasseBaseValoriModificati()
        End If

    End Sub

    Private Sub ImageComboTipiSoluzione2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiSoluzione2.Load

    End Sub

    ''' <summary>
    ''' Runs when the level-2 selection changes; code-driven changes are filtered by the loading
    ''' flag as for level 1.
    ''' </summary>
    Private Sub ImageComboTipiSoluzione2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiSoluzione2.SelectedIndexChanged

        If Not SwControlloInCaricamento_inherited Then
            SwControlloModificatoMaNonSalvato_inherited = True

            ' A new second level reloads only level 3, with no SID to preselect.
            CaricaControlli_Livello3(SIDTipoSoluzione1Selezionato, SIDTipoSoluzione2Selezionato, GUID_NULLO)

            ' Raised after level 3 has been reloaded under the new level-2 choice.
            EseguiEventoClasseBaseValoriModificati()
        End If

    End Sub

    Private Sub ImageComboTipiSoluzione3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiSoluzione3.Load

    End Sub

    ''' <summary>
    ''' Runs when the level-3 selection changes; no query is needed because no level depends on it.
    ''' </summary>
    Private Sub ImageComboTipiSoluzione3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiSoluzione3.SelectedIndexChanged

        If Not SwControlloInCaricamento_inherited Then
            SwControlloModificatoMaNonSalvato_inherited = True

            ' Level 3 has no children, so only the notes and the enabled state need refreshing.
            ControllaValorizzazioneControllo()

            ' Called directly because no cascade method runs for level 3, and the cascade methods
            ' are what normally refresh the notes and enabled states.
            ControllaVisualizzazioneControllo()

            EseguiEventoClasseBaseValoriModificati()
        End If

    End Sub

#End Region

#Region "Procedure Private"

    ''' <summary>
    ''' Label texts come from My.Resources, so they follow the culture the resource lookup uses.
    ''' </summary>
    Private Sub GlobalizzaControlli()

        LabelDescrizioneTipoSoluzione1.Text = My.Resources.Tipo_di_soluzione_di_primo_livello
        LabelDescrizioneTipoSoluzione2.Text = My.Resources.Tipo_di_soluzione_di_secondo_livello
        LabelDescrizioneTipoSoluzione3.Text = My.Resources.Tipo_di_soluzione_di_terzo_livello

    End Sub

    ''' <summary>
    ''' Empties all three combos at once without touching the note boxes, which keep their text
    ''' until the next cascade or ControllaValorizzazioneControllo.
    ''' </summary>
    Private Sub ResettaImageComboBox()

        ' The loading flag makes the handlers ignore any SelectedIndexChanged raised by clearing,
        ' so no cascade reload starts and the control is not marked modified.
        SwControlloInCaricamento_inherited = True

        ImageComboBoxTipiSoluzione1.Items.Clear()
        ImageComboBoxTipiSoluzione2.Items.Clear()
        ImageComboBoxTipiSoluzione3.Items.Clear()
        ' Cleared right away, so later operator changes reach the handlers again.
        SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' Full cascade used by Renderizza: level 1 is loaded with its SID to preselect, then each
    ''' lower level is loaded under its parent's actual selection with its own SID to preselect.
    ''' </summary>
    Private Sub CaricaControlli_Livello1(ByVal SIDTipoSoluzione1Iniziale As Guid, ByVal SIDTipoSoluzione2Iniziale As Guid, ByVal SIDTipoSoluzione3Iniziale As Guid)

        ' Same guard during the cascade. Selecting items from code must not run the handlers,
        ' which would reload the lower levels with GUID_NULLO and lose the preselected SIDs.
        SwControlloInCaricamento_inherited = True

        CaricaImageComboBoxTipiSoluzione1(SIDTipoSoluzione1Iniziale)

        ' A lower level is loaded only when its parent has a selection; otherwise it is cleared so
        ' no children of an earlier parent remain.
        If ImageComboBoxTipiSoluzione1.SelectedItem IsNot Nothing Then
            ' The parent passed is the SID actually selected, read through the property rather
            ' than SIDTipoSoluzione1Iniziale. If the stored SID was not found and the first item
            ' was chosen instead, level 2 follows that item, and SIDTipoSoluzione2Iniziale then
            ' usually finds no match.
            CaricaImageComboBoxTipiSoluzione2(SIDTipoSoluzione1Selezionato, SIDTipoSoluzione2Iniziale)
            If ImageComboBoxTipiSoluzione2.SelectedItem IsNot Nothing Then
                CaricaImageComboBoxTipiSoluzione3(SIDTipoSoluzione1Selezionato, SIDTipoSoluzione2Selezionato, SIDTipoSoluzione3Iniziale)
            Else
                ' Level 3 is emptied when level 2 ends up unselected, for example with empty
                ' combos allowed and no matching SID.
                ImageComboBoxTipiSoluzione3.Items.Clear()
            End If
        Else
            ImageComboBoxTipiSoluzione2.Items.Clear()
            ImageComboBoxTipiSoluzione3.Items.Clear()
        End If

        ' Notes and enabled states are refreshed while the loading flag is still set, once all
        ' three levels hold their final items.
        ControllaValorizzazioneControllo()
        ControllaVisualizzazioneControllo()

        SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' Reloads levels 2 and 3 and leaves level 1 untouched; the level-1 change handler uses it.
    ''' </summary>
    Private Sub CaricaControlli_Livello2(ByVal SIDTipoSoluzione1Iniziale As Guid, ByVal SIDTipoSoluzione2Iniziale As Guid, ByVal SIDTipoSoluzione3Iniziale As Guid)

        SwControlloInCaricamento_inherited = True

        ' The first argument is the parent SID that filters the level-2 rows and is stored in each
        ' item's tag, not an item to preselect.
        CaricaImageComboBoxTipiSoluzione2(SIDTipoSoluzione1Iniziale, SIDTipoSoluzione2Iniziale)

        If ImageComboBoxTipiSoluzione2.SelectedItem IsNot Nothing Then
            CaricaImageComboBoxTipiSoluzione3(SIDTipoSoluzione1Selezionato, SIDTipoSoluzione2Selezionato, SIDTipoSoluzione3Iniziale)
        Else
            ImageComboBoxTipiSoluzione3.Items.Clear()
        End If

        ControllaValorizzazioneControllo()
        ControllaVisualizzazioneControllo()

        SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' Reloads level 3 alone; the level-2 change handler uses it.
    ''' </summary>
    Private Sub CaricaControlli_Livello3(ByVal SIDTipoSoluzione1Iniziale As Guid, ByVal SIDTipoSoluzione2Iniziale As Guid, ByVal SIDTipoSoluzione3Iniziale As Guid)

        SwControlloInCaricamento_inherited = True

        ' Both parent SIDs filter the level-3 rows and are copied into each item's tag.
        CaricaImageComboBoxTipiSoluzione3(SIDTipoSoluzione1Iniziale, SIDTipoSoluzione2Iniziale, SIDTipoSoluzione3Iniziale)

        ControllaValorizzazioneControllo()
        ControllaVisualizzazioneControllo()

        SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' Queries all first-level solution types of the organization sorted by description, adds the
    ''' authorized ones and, depending on the switches, the unauthorized ones, then selects an item.
    ''' The fourth column of each row is a bit: the authorization function's result, or 1 when no
    ''' problem type is set.
    ''' </summary>
    Private Sub CaricaImageComboBoxTipiSoluzione1(ByVal SIDTipoSoluzione1DaSelezionare As Guid)
        Dim myConnection As SqlConnection
        Dim myCommand As SqlCommand
        Dim myReader As SqlDataReader = Nothing
        Dim QuerySelect As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDTipoSoluzione1 As Guid
        Dim DescrizioneTipoSoluzione1 As String = ""
        Dim NoteTipoSoluzione1 As String = ""
        Dim ImageControlItem As LanleRix.ImageControls.ImageControlItem
        ' Stays -1 when the SID to select is not among the added rows, which sends the selection
        ' to the fallback below.
        Dim IndiceSelezionato As Integer = -1
        Dim IndiceItem As Integer = 0
        ' Becomes True once any row is added; it decides between setting a selection and the
        ' no-usable-type warning.
        Dim SwTipoSoluzione1Trovato As Boolean = False
        '
        myConnection = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        ' If the connection cannot open, the combo is not cleared and keeps its previous items;
        ' only the error message is shown.
        Try
            ' A new connection is opened for each call and closed at the end of the path that
            ' opened it.
            myConnection.Open()
        Catch myException As Exception
            SwErrore = True
            MessaggioErrore = myException.Message
        End Try
        '
        If Not SwErrore Then
            '
            '
            ImageComboBoxTipiSoluzione1.Clear()

            ' The combo is enabled here only while it is filled; ControllaVisualizzazioneControllo
            ' sets its final state afterwards.
            ImageComboBoxTipiSoluzione1.Enabled = True

            ' Only the first three columns are fixed here; the fourth is added below as either the
            ' function call or a constant bit.
            QuerySelect = "Select SIDTipoSoluzione1, DescrizioneTipoSoluzione1, NoteTipoSoluzione1,"
            ' With no first-level problem type every row gets cast(1 as bit), so all solution
            ' types count as authorized and the "no usable type" warning below is never raised.
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                ' Only CHIUSURA and DISAPPROVAZIONE append a function call, and the argument lines
                ' that follow rely on one of the two having been appended.
                Select Case TipoAutorizzazioneTipoSoluzione_internal

                    Case TipoAutorizzazioneTipoSoluzione.CHIUSURA
                        QuerySelect += "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura(@SIDOrganizzazione,"

                    Case TipoAutorizzazioneTipoSoluzione.DISAPPROVAZIONE
                        QuerySelect += "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"

                End Select

                ' The function receives the organization, the three problem types, then three
                ' solution-type arguments, in this order.
                QuerySelect += "         @SIDTipoProblema1,"
                QuerySelect += "         @SIDTipoProblema2,"
                QuerySelect += "         @SIDTipoProblema3,"
                ' Level 1 passes its own column and GUID_NULLO for the two lower levels, so the
                ' function judges the first level on its own.
                QuerySelect += "         SIDTipoSoluzione1,"
                QuerySelect += "         @GuidNullo,"
                QuerySelect += "         @GuidNullo)"
            Else
                QuerySelect += "   cast(1 as bit)"
            End If
            '
            QuerySelect += " from TipiSoluzione1"
            QuerySelect += " where SIDOrganizzazione = @SIDOrganizzazione"
            QuerySelect += " order by DescrizioneTipoSoluzione1"
            '
            SwErrore = False
            myCommand = New SqlCommand(QuerySelect, myConnection)
            ' Values are passed as parameters, so the SIDs do not become part of the SQL text.
            myCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            myCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_inherited)
            myCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_inherited)
            myCommand.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3_inherited)
            myCommand.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
            Try
                ' A failing query, for example when the function cannot be run, is caught here and
                ' leads to the access-denied item below.
                myReader = myCommand.ExecuteReader()
            Catch myException As Exception
                SwErrore = True
                MessaggioErrore = myException.Message
            End Try

            If Not SwErrore Then
                '
                '
                With myReader
                    ' With no rows the loop is skipped, SwTipoSoluzione1Trovato stays False and
                    ' the combo is left empty after Clear.
                    If .HasRows Then
                        Do While .Read
                            ' Columns are read by position, so the select list must keep the order
                            ' SID, description, notes, authorization bit.
                            Dim PrgRiga As Integer = 0
                            '
                            SIDTipoSoluzione1 = .GetGuid(PrgRiga)
                            PrgRiga += 1
                            ' Description and notes are trimmed before they are shown or stored in
                            ' the tag.
                            DescrizioneTipoSoluzione1 = .GetString(PrgRiga).Trim
                            PrgRiga += 1
                            NoteTipoSoluzione1 = .GetString(PrgRiga).Trim
                            PrgRiga += 1
                            If .GetBoolean(PrgRiga) Then
                                ' The tag object holds the level-1 SID, description and notes,
                                ' with GUID_NULLO for the lower SIDs; SIDTipoSoluzione1Selezionato
                                ' and VisualizzaValoriTipoSoluzione1 read it back from the
                                ' selected item.
                                SwTipoSoluzione1Trovato = True
                                '
                                Dim OggettoTipoSoluzionel As New OggettoTipoSoluzione(SIDTipoSoluzione1,
                                                                        GUID_NULLO,
                                                                        GUID_NULLO,
                                                                        DescrizioneTipoSoluzione1,
                                                                        "",
                                                                        "",
                                                                        NoteTipoSoluzione1,
                                                                        "",
                                                                        "")
                                '
                                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                                ' The icon is looked up by key in the shared image list; listed
                                ' unauthorized rows use the _VIETATO icon instead.
                                ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1))
                                ImageControlItem.Text = DescrizioneTipoSoluzione1
                                ImageControlItem.Tag = OggettoTipoSoluzionel
                                ImageComboBoxTipiSoluzione1.AddItem(ImageControlItem)
                                '
                                If SIDTipoSoluzione1 = SIDTipoSoluzione1DaSelezionare Then
                                    IndiceSelezionato = IndiceItem
                                End If
                                ' IndiceItem counts only the rows actually added, so it matches
                                ' the combo position even when unauthorized rows are skipped. For
                                ' example, rows A (authorized), B (skipped) and C (authorized,
                                ' preselected) give IndiceSelezionato = 1.
                                IndiceItem += 1
                            Else
                                ' An unauthorized row is listed when all of them are to be shown.
                                ' In the "only needed" mode it is listed only when it is the one
                                ' to preselect, so an existing value stays visible. For example,
                                ' with both flags True and three unauthorized rows, only the row
                                ' equal to SIDTipoSoluzione1DaSelezionare is added.
                                If (SwMostraElementiNonAutorizzati_inherited And Not SwMostraSoloElementiNonAutorizzatiNecessari_inherited) Or _
                                   (SwMostraElementiNonAutorizzati_inherited And SwMostraSoloElementiNonAutorizzatiNecessari_inherited And SIDTipoSoluzione1 = SIDTipoSoluzione1DaSelezionare) Then

                                    ' A listed unauthorized row counts as found, so it suppresses
                                    ' the no-usable-type warning and can be picked as index 0 by
                                    ' the fallback selection.
                                    SwTipoSoluzione1Trovato = True
                                    '
                                    Dim OggettoTipoSoluzionel As New OggettoTipoSoluzione(SIDTipoSoluzione1,
                                                                                GUID_NULLO,
                                                                                GUID_NULLO,
                                                                                DescrizioneTipoSoluzione1,
                                                                                "",
                                                                                "",
                                                                                NoteTipoSoluzione1,
                                                                                "",
                                                                                "")
                                    '
                                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1_VIETATO))
                                    ' The localized NON_AUTORIZZATO text, lowercased and in
                                    ' parentheses, is appended to the description, so the
                                    ' difference is visible in text as well as in the icon.
                                    ImageControlItem.Text = DescrizioneTipoSoluzione1 + " (" + My.Resources.NON_AUTORIZZATO.ToLower + ")"
                                    ImageControlItem.Tag = OggettoTipoSoluzionel
                                    ImageComboBoxTipiSoluzione1.AddItem(ImageControlItem)
                                    '
                                    If SIDTipoSoluzione1 = SIDTipoSoluzione1DaSelezionare Then
                                        IndiceSelezionato = IndiceItem
                                    End If
                                    IndiceItem += 1
                                End If
                            End If
                        Loop
                    End If
                    ' The reader is closed before the connection at the end of the success path.
                    .Close()
                End With
            Else
                ' When the query fails, a single placeholder item is added and selected so the
                ' combo shows the denial instead of staying blank. The error text itself is shown
                ' further down.
                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                ' This item carries no Tag, so SIDTipoSoluzione1Selezionato yields GUID_NULLO for
                ' it and its notes box stays empty; being selected, it still lets the cascade
                ' query level 2 under GUID_NULLO.
                ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1_VIETATO))
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiSoluzione1.AddItem(ImageControlItem)

                ImageComboBoxTipiSoluzione1.SelectedIndex = 0
            End If
            myConnection.Close()
        End If

        ' On a failed open the combo was not touched; on a failed query it holds only the
        ' access-denied item.
        If SwErrore Then
            '
            '
            If SwMostraMessaggiErrore_inherited Then
                ' The raw exception text is shown only when error messages were enabled at load.
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            If SwTipoSoluzione1Trovato Then
                ' The preselected item wins. Otherwise the combo is left empty when empty combos
                ' are allowed, or the first item is selected, which is the first description in
                ' alphabetical order.
                If IndiceSelezionato > -1 Then
                    ImageComboBoxTipiSoluzione1.SelectedIndex = IndiceSelezionato
                Else
                    If SwConsentiComboBoxVuoti_inherited Then
                        ' SelectedIndex -1 leaves the combo unselected, so
                        ' CaricaControlli_Livello1 then empties levels 2 and 3.
                        ImageComboBoxTipiSoluzione1.SelectedIndex = -1
                    Else
                        ' Example: rows "Alpha" and "Beta", a stored SID matching neither and
                        ' empty combos not allowed give SelectedIndex 0, which is "Alpha".
                        ImageComboBoxTipiSoluzione1.SelectedIndex = 0
                    End If
                End If
            Else
                ' Without a problem type all rows count as authorized, so reaching this branch
                ' then means the organization has no first-level types, and no warning is given.
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    ' This warning flag is shared by all three levels, so at most one "no usable
                    ' type" message appears. It is set even when messages are turned off.
                    If Not SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited Then
                        ' The flag is set before the message check, so a later level skips its
                        ' warning even when this one was not displayed.
                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                        If SwMostraMessaggiErrore_inherited Then
                            Select Case TipoAutorizzazioneTipoSoluzione_internal
                                Case TipoAutorizzazioneTipoSoluzione.CHIUSURA
                                    MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_primo_livello_utilizzabili_per_la_chiusura_del_ticket, MsgBoxStyle.Critical, My.Resources.Attenzione)

                                Case TipoAutorizzazioneTipoSoluzione.DISAPPROVAZIONE
                                    MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_primo_livello_utilizzabili_per_la_disapprovazione_del_ticket, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End Select
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same scheme as the level-1 loader, limited to second-level types whose parent is
    ''' SIDTipoSoluzione1DaSelezionare; that first argument filters the rows and is stored in each
    ''' item's tag.
    ''' </summary>
    Private Sub CaricaImageComboBoxTipiSoluzione2(ByVal SIDTipoSoluzione1DaSelezionare As Guid, ByVal SIDTipoSoluzione2DaSelezionare As Guid)
        Dim myConnection As SqlConnection
        Dim myCommand As SqlCommand
        Dim myReader As SqlDataReader = Nothing
        Dim QuerySelect As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDTipoSoluzione2 As Guid
        Dim DescrizioneTipoSoluzione2 As String = ""
        Dim NoteTipoSoluzione2 As String = ""
        Dim ImageControlItem As LanleRix.ImageControls.ImageControlItem
        Dim IndiceSelezionato As Integer = -1
        Dim IndiceItem As Integer = 0
        Dim SwTipoSoluzione2Trovato As Boolean = False
        '
        myConnection = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            myConnection.Open()
        Catch myException As Exception
            SwErrore = True
            MessaggioErrore = myException.Message
        End Try
        '
        If Not SwErrore Then
            '
            '
            ImageComboBoxTipiSoluzione2.Clear()

            ImageComboBoxTipiSoluzione2.Enabled = True

            QuerySelect = "Select SIDTipoSoluzione2, DescrizioneTipoSoluzione2, NoteTipoSoluzione2,"
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                Select Case TipoAutorizzazioneTipoSoluzione_internal

                    Case TipoAutorizzazioneTipoSoluzione.CHIUSURA
                        QuerySelect += "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura(@SIDOrganizzazione,"

                    Case TipoAutorizzazioneTipoSoluzione.DISAPPROVAZIONE
                        QuerySelect += "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"

                End Select
                QuerySelect += "         @SIDTipoProblema1,"
                QuerySelect += "         @SIDTipoProblema2,"
                QuerySelect += "         @SIDTipoProblema3,"
                ' Both solution columns come from the row and level 3 is GUID_NULLO, so the
                ' function judges the first and second level as a pair.
                QuerySelect += "         SIDTipoSoluzione1,"
                QuerySelect += "         SIDTipoSoluzione2,"
                QuerySelect += "         @GuidNullo)"
            Else
                QuerySelect += "   cast(1 as bit)"
            End If
            '
            QuerySelect += " from TipiSoluzione2"
            QuerySelect += " where SIDOrganizzazione = @SIDOrganizzazione"
            ' With a GUID_NULLO parent, as after the level-1 access-denied item, this filter
            ' matches only rows whose stored parent is GUID_NULLO.
            QuerySelect += "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
            QuerySelect += "  order by DescrizioneTipoSoluzione2"
            '
            SwErrore = False
            myCommand = New SqlCommand(QuerySelect, myConnection)
            myCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            myCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_inherited)
            myCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_inherited)
            myCommand.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3_inherited)
            myCommand.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
            ' The first-level SID filters the rows. The three problem-type SIDs are sent even when
            ' the select list does not use them.
            myCommand.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1DaSelezionare)
            Try
                myReader = myCommand.ExecuteReader()
            Catch myException As Exception
                SwErrore = True
                MessaggioErrore = myException.Message
            End Try

            If Not SwErrore Then
                '
                '
                With myReader
                    If .HasRows Then
                        Do While .Read
                            Dim PrgRiga As Integer = 0
                            '
                            SIDTipoSoluzione2 = .GetGuid(PrgRiga)
                            PrgRiga += 1
                            DescrizioneTipoSoluzione2 = .GetString(PrgRiga).Trim
                            PrgRiga += 1
                            NoteTipoSoluzione2 = .GetString(PrgRiga).Trim
                            PrgRiga += 1
                            If .GetBoolean(PrgRiga) Then

                                ' The item object also carries the parent first-level SID, with
                                ' GUID_NULLO for level 3 and text only for level 2.
                                SwTipoSoluzione2Trovato = True
                                '
                                Dim OggettoTipoSoluzionel As New OggettoTipoSoluzione(SIDTipoSoluzione1DaSelezionare,
                                                                        SIDTipoSoluzione2,
                                                                        GUID_NULLO,
                                                                        "",
                                                                        DescrizioneTipoSoluzione2,
                                                                        "",
                                                                        "",
                                                                        NoteTipoSoluzione2,
                                                                        "")
                                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                                ' Here the image list is indexed by key directly instead of
                                ' through IndexOfKey; both forms pick the image stored under that
                                ' key.
                                ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                                ImageControlItem.Text = DescrizioneTipoSoluzione2
                                ImageControlItem.Tag = OggettoTipoSoluzionel
                                ImageComboBoxTipiSoluzione2.AddItem(ImageControlItem)
                                '
                                If SIDTipoSoluzione2 = SIDTipoSoluzione2DaSelezionare Then
                                    IndiceSelezionato = IndiceItem
                                End If
                                IndiceItem += 1
                            Else
                                ' Same inclusion rule as level 1, checked against the level-2 SID
                                ' to preselect.
                                If (SwMostraElementiNonAutorizzati_inherited And Not SwMostraSoloElementiNonAutorizzatiNecessari_inherited) Or _
                                   (SwMostraElementiNonAutorizzati_inherited And SwMostraSoloElementiNonAutorizzatiNecessari_inherited And SIDTipoSoluzione2 = SIDTipoSoluzione2DaSelezionare) Then
                                    SwTipoSoluzione2Trovato = True
                                    '
                                    Dim OggettoTipoSoluzionel As New OggettoTipoSoluzione(SIDTipoSoluzione1DaSelezionare,
                                                                            SIDTipoSoluzione2,
                                                                            GUID_NULLO,
                                                                            "",
                                                                            DescrizioneTipoSoluzione2,
                                                                            "",
                                                                            "",
                                                                            NoteTipoSoluzione2,
                                                                            "")
                                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                                    ImageControlItem.Text = DescrizioneTipoSoluzione2 + " (" + My.Resources.NON_AUTORIZZATO.ToLower + ")"
                                    ImageControlItem.Tag = OggettoTipoSoluzionel
                                    ImageComboBoxTipiSoluzione2.AddItem(ImageControlItem)
                                    '
                                    If SIDTipoSoluzione2 = SIDTipoSoluzione2DaSelezionare Then
                                        IndiceSelezionato = IndiceItem
                                    End If
                                    IndiceItem += 1
                                End If
                            End If
                        Loop
                    End If
                    .Close()
                End With
            Else
                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                ' The access-denied item has no Tag, so the level-2 property returns GUID_NULLO
                ' and level 3 is then queried under that parent.
                ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2_VIETATO))
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiSoluzione2.AddItem(ImageControlItem)

                ImageComboBoxTipiSoluzione2.SelectedIndex = 0
            End If
            myConnection.Close()
        End If

        If SwErrore Then
            '
            '
            If SwMostraMessaggiErrore_inherited Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            ' Selection follows the level-1 rules: stored SID first, then unselected or index 0
            ' depending on SwConsentiComboBoxVuoti.
            If SwTipoSoluzione2Trovato Then
                If IndiceSelezionato > -1 Then
                    ImageComboBoxTipiSoluzione2.SelectedIndex = IndiceSelezionato
                Else
                    If SwConsentiComboBoxVuoti_inherited Then
                        ImageComboBoxTipiSoluzione2.SelectedIndex = -1
                    Else
                        ImageComboBoxTipiSoluzione2.SelectedIndex = 0
                    End If
                End If
            Else
                ' Because the warning flag is shared, a level-2 warning is skipped once any level
                ' has set it.
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    If Not SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited Then
                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                        If SwMostraMessaggiErrore_inherited Then
                            Select Case TipoAutorizzazioneTipoSoluzione_internal
                                Case TipoAutorizzazioneTipoSoluzione.CHIUSURA
                                    MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_secondo_livello_utilizzabili_per_la_chiusura_del_ticket, MsgBoxStyle.Critical, My.Resources.Attenzione)

                                Case TipoAutorizzazioneTipoSoluzione.DISAPPROVAZIONE
                                    MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_secondo_livello_utilizzabili_per_la_disapprovazione_del_ticket, MsgBoxStyle.Critical, My.Resources.Attenzione)

                            End Select
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads third-level types under the given first- and second-level pair; the tag object carries
    ''' all three SIDs, so the selected level-3 item alone identifies the full path.
    ''' </summary>
    Private Sub CaricaImageComboBoxTipiSoluzione3(ByVal SIDTipoSoluzione1DaSelezionare As Guid, ByVal SIDTipoSoluzione2DaSelezionare As Guid, ByVal SIDTipoSoluzione3DaSelezionare As Guid)
        Dim myConnection As SqlConnection
        Dim myCommand As SqlCommand
        Dim myReader As SqlDataReader = Nothing
        Dim QuerySelect As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDTipoSoluzione3 As Guid
        Dim DescrizioneTipoSoluzione3 As String = ""
        Dim NoteTipoSoluzione3 As String = ""
        Dim ImageControlItem As LanleRix.ImageControls.ImageControlItem
        Dim IndiceSelezionato As Integer = -1
        Dim IndiceItem As Integer = 0
        Dim SwTipoSoluzione3Trovato As Boolean = False
        '
        myConnection = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            myConnection.Open()
        Catch myException As Exception
            SwErrore = True
            MessaggioErrore = myException.Message
        End Try
        '
        If Not SwErrore Then
            '
            '
            ImageComboBoxTipiSoluzione3.Clear()

            ImageComboBoxTipiSoluzione3.Enabled = True

            QuerySelect = "Select SIDTipoSoluzione3, DescrizioneTipoSoluzione3, NoteTipoSoluzione3,"
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                Select Case TipoAutorizzazioneTipoSoluzione_internal

                    Case TipoAutorizzazioneTipoSoluzione.CHIUSURA
                        QuerySelect += "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura(@SIDOrganizzazione,"

                    Case TipoAutorizzazioneTipoSoluzione.DISAPPROVAZIONE
                        QuerySelect += "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"

                End Select
                QuerySelect += "         @SIDTipoProblema1,"
                QuerySelect += "         @SIDTipoProblema2,"
                QuerySelect += "         @SIDTipoProblema3,"
                QuerySelect += "         SIDTipoSoluzione1,"
                QuerySelect += "         SIDTipoSoluzione2,"
                ' All three solution columns are passed, so the function judges the complete
                ' first-second-third path.
                QuerySelect += "         SIDTipoSoluzione3)"
            Else
                QuerySelect += "   cast(1 as bit)"
            End If
            '
            QuerySelect += " from TipiSoluzione3"
            QuerySelect += " where SIDOrganizzazione = @SIDOrganizzazione"
            QuerySelect += "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
            ' Both parent SIDs must match, so the same third-level description can belong to
            ' different parents without clashing.
            QuerySelect += "   and SIDTipoSoluzione2 = @SIDTipoSoluzione2"
            QuerySelect += "  order by DescrizioneTipoSoluzione3"
            '
            SwErrore = False
            myCommand = New SqlCommand(QuerySelect, myConnection)
            myCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            myCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_inherited)
            myCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_inherited)
            myCommand.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3_inherited)
            ' Level 3 sends no @GuidNullo, because its select list does not reference it.
            myCommand.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1DaSelezionare)
            myCommand.Parameters.AddWithValue("@SIDTipoSoluzione2", SIDTipoSoluzione2DaSelezionare)
            Try
                myReader = myCommand.ExecuteReader()
            Catch myException As Exception
                SwErrore = True
                MessaggioErrore = myException.Message
            End Try

            If Not SwErrore Then
                '
                '
                With myReader
                    If .HasRows Then
                        Do While .Read
                            Dim PrgRiga As Integer = 0
                            '
                            SIDTipoSoluzione3 = .GetGuid(PrgRiga)
                            PrgRiga += 1
                            DescrizioneTipoSoluzione3 = .GetString(PrgRiga).Trim
                            PrgRiga += 1
                            NoteTipoSoluzione3 = .GetString(PrgRiga).Trim
                            PrgRiga += 1
                            If .GetBoolean(PrgRiga) Then
                                SwTipoSoluzione3Trovato = True
                                '
                                Dim OggettoTipoSoluzionel As New OggettoTipoSoluzione(SIDTipoSoluzione1DaSelezionare,
                                                                        SIDTipoSoluzione2DaSelezionare,
                                                                        SIDTipoSoluzione3,
                                                                        "",
                                                                        "",
                                                                        DescrizioneTipoSoluzione3,
                                                                        "",
                                                                        "",
                                                                        NoteTipoSoluzione3)
                                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                                ' The normal and forbidden level-3 icons are looked up by key, as
                                ' in level 2.
                                ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                                ImageControlItem.Text = DescrizioneTipoSoluzione3
                                ImageControlItem.Tag = OggettoTipoSoluzionel
                                ImageComboBoxTipiSoluzione3.AddItem(ImageControlItem)
                                '
                                If SIDTipoSoluzione3 = SIDTipoSoluzione3DaSelezionare Then
                                    IndiceSelezionato = IndiceItem
                                End If
                                IndiceItem += 1
                            Else
                                ' Same inclusion rule as the other levels, checked against the
                                ' level-3 SID to preselect.
                                If (SwMostraElementiNonAutorizzati_inherited And Not SwMostraSoloElementiNonAutorizzatiNecessari_inherited) Or _
                                   (SwMostraElementiNonAutorizzati_inherited And SwMostraSoloElementiNonAutorizzatiNecessari_inherited And SIDTipoSoluzione3 = SIDTipoSoluzione3DaSelezionare) Then
                                    SwTipoSoluzione3Trovato = True
                                    '
                                    Dim OggettoTipoSoluzionel As New OggettoTipoSoluzione(SIDTipoSoluzione1DaSelezionare,
                                                                            SIDTipoSoluzione2DaSelezionare,
                                                                            SIDTipoSoluzione3,
                                                                            "",
                                                                            "",
                                                                            DescrizioneTipoSoluzione3,
                                                                            "",
                                                                            "",
                                                                            NoteTipoSoluzione3)
                                    ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                                    ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                                    ImageControlItem.Text = DescrizioneTipoSoluzione3 + " (" + My.Resources.NON_AUTORIZZATO.ToLower + ")"
                                    ImageControlItem.Tag = OggettoTipoSoluzionel
                                    ImageComboBoxTipiSoluzione3.AddItem(ImageControlItem)
                                    '
                                    If SIDTipoSoluzione3 = SIDTipoSoluzione3DaSelezionare Then
                                        IndiceSelezionato = IndiceItem
                                    End If
                                    IndiceItem += 1
                                End If
                            End If
                        Loop
                    End If
                    .Close()
                End With
            Else
                ImageControlItem = New LanleRix.ImageControls.ImageControlItem
                ImageControlItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3_VIETATO))
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiSoluzione3.AddItem(ImageControlItem)

                ' Selecting the access-denied item raises SelectedIndexChanged, but the loading
                ' flag set by the cascade keeps the handler from marking the control modified.
                ImageComboBoxTipiSoluzione3.SelectedIndex = 0
            End If
            myConnection.Close()
        End If

        If SwErrore Then
            '
            '
            If SwMostraMessaggiErrore_inherited Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else
            ' The level-3 selection is the last step of a cascade; the caller then refreshes notes
            ' and enabled states.
            If SwTipoSoluzione3Trovato Then
                If IndiceSelezionato > -1 Then
                    ImageComboBoxTipiSoluzione3.SelectedIndex = IndiceSelezionato
                Else
                    If SwConsentiComboBoxVuoti_inherited Then
                        ImageComboBoxTipiSoluzione3.SelectedIndex = -1
                    Else
                        ImageComboBoxTipiSoluzione3.SelectedIndex = 0
                    End If
                End If
            Else
                ' This warning is the last one the three levels can give, and it is skipped if
                ' level 1 or 2 already set the shared flag.
                If SIDTipoProblema1_inherited <> GUID_NULLO Then
                    If Not SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited Then
                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                        If SwMostraMessaggiErrore_inherited Then
                            Select Case TipoAutorizzazioneTipoSoluzione_internal
                                Case TipoAutorizzazioneTipoSoluzione.CHIUSURA
                                    MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_terzo_livello_utilizzabili_per_la_chiusura_del_ticket, MsgBoxStyle.Critical, My.Resources.Attenzione)

                                Case TipoAutorizzazioneTipoSoluzione.DISAPPROVAZIONE
                                    MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_terzo_livello_utilizzabili_per_la_disapprovazione_del_ticket, MsgBoxStyle.Critical, My.Resources.Attenzione)

                            End Select
                        End If
                    End If
                End If
            End If
        End If


    End Sub


    ''' <summary>
    ''' Reads the ticket's problem types and solution types into the fields used by the first
    ''' render. Errors are not shown, and on error the fields stay unchanged.
    ''' </summary>
    Private Sub CaricaDatiChiamata()
        ' Three query texts are built with the same columns and filters; the second and third run
        ' only if the one before throws.
        Dim myConnection As SqlConnection
        Dim myCommand As SqlCommand
        Dim myReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim QuerySelect As String = ""
        Dim QuerySelectTicketAperti As String = ""
        Dim QuerySelectTicketAffidatiAMe As String = ""
        '
        myConnection = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            myConnection.Open()
        Catch myException As Exception
            SwErrore = True
            MessaggioErrore = myException.Message
        End Try
        '
        If Not SwErrore Then
            '
            '
            QuerySelect = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            QuerySelect += "   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3"
            ' The history table is the first source queried.
            QuerySelect += " from StoricoChiamate"

            QuerySelect += " where SIDOrganizzazione = @SIDOrganizzazione"
            QuerySelect += "   and SIDTipoChiamata = @SIDTipoChiamata"
            QuerySelect += "   and AnnoRiferimento = @AnnoRiferimento"
            QuerySelect += "   and NumeroChiamata = @NumeroChiamata"


            ' Same columns and filters as the history query, read from the view of tickets
            ' assigned to the user's groups.
            QuerySelectTicketAperti = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            QuerySelectTicketAperti += "   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3"
            QuerySelectTicketAperti += " from VWListOfTicketsAssignedToMyGroups"

            QuerySelectTicketAperti += " where SIDOrganizzazione = @SIDOrganizzazione"
            QuerySelectTicketAperti += "   and SIDTipoChiamata = @SIDTipoChiamata"
            QuerySelectTicketAperti += "   and AnnoRiferimento = @AnnoRiferimento"
            QuerySelectTicketAperti += "   and NumeroChiamata = @NumeroChiamata"

            ' Last source, with the same columns and filters, read from the view of tickets
            ' assigned to the user.
            QuerySelectTicketAffidatiAMe = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            QuerySelectTicketAffidatiAMe += "   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3"
            QuerySelectTicketAffidatiAMe += " from VWListOfTicketsAssignedToMe"

            QuerySelectTicketAffidatiAMe += " where SIDOrganizzazione = @SIDOrganizzazione"
            QuerySelectTicketAffidatiAMe += "   and SIDTipoChiamata = @SIDTipoChiamata"
            QuerySelectTicketAffidatiAMe += "   and AnnoRiferimento = @AnnoRiferimento"
            QuerySelectTicketAffidatiAMe += "   and NumeroChiamata = @NumeroChiamata"

            SwErrore = False
            myCommand = New SqlCommand(QuerySelect, myConnection)
            myCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            myCommand.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_inherited)
            myCommand.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_inherited)
            ' All four ticket keys are needed: organization, ticket type, year and number together
            ' pick one ticket.
            myCommand.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_inherited)
            Try
                myReader = myCommand.ExecuteReader()
            Catch myException As Exception
                SwErrore = True
                MessaggioErrore = myException.Message
            End Try
            ' The fallback sources are tried only when ExecuteReader throws. A query that runs but
            ' finds no ticket does not move on to the next source.
            If SwErrore Then
                SwErrore = False
                ' A new command runs on the same open connection; the earlier command produced no
                ' reader.
                myCommand = New SqlCommand(QuerySelectTicketAperti, myConnection)
                myCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
                myCommand.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_inherited)
                myCommand.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_inherited)
                myCommand.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_inherited)
                Try
                    myReader = myCommand.ExecuteReader()
                Catch myException As Exception
                    SwErrore = True
                    MessaggioErrore = myException.Message
                End Try
                If SwErrore Then
                    SwErrore = False
                    myCommand = New SqlCommand(QuerySelectTicketAffidatiAMe, myConnection)
                    myCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
                    myCommand.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_inherited)
                    myCommand.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_inherited)
                    myCommand.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_inherited)
                    Try
                        myReader = myCommand.ExecuteReader()
                    Catch myException As Exception
                        SwErrore = True
                        MessaggioErrore = myException.Message
                    End Try
                End If
            End If
            ' After the third failure SwErrore stays True, nothing is read and the method only
            ' closes the connection.
            If Not SwErrore Then
                '
                '
                With myReader
                    ' Only the first row is read. With no row, the problem-type SIDs and the
                    ' initial solution SIDs keep the values they already had.
                    If .HasRows Then
                        ' Problem types go to the base-class fields used by each loader, solution
                        ' types to the initial SIDs used by the first Renderizza.
                        .Read()
                        '
                        Dim PrgRiga As Integer = 0
                        '
                        SIDTipoProblema1_inherited = .GetGuid(PrgRiga)
                        ' Columns are read by position in select-list order: three problem types,
                        ' then three solution types.
                        PrgRiga += 1
                        SIDTipoProblema2_inherited = .GetGuid(PrgRiga)
                        PrgRiga += 1
                        SIDTipoProblema3_inherited = .GetGuid(PrgRiga)
                        PrgRiga += 1
                        SIDTipoSoluzione1SelezionatoIniziale_internal = .GetGuid(PrgRiga)
                        PrgRiga += 1
                        SIDTipoSoluzione2SelezionatoIniziale_internal = .GetGuid(PrgRiga)
                        PrgRiga += 1
                        SIDTipoSoluzione3SelezionatoIniziale_internal = .GetGuid(PrgRiga)
                        '
                    End If
                    .Close()
                End With
            End If
            ' The connection is closed whether or not a row was found.
            myConnection.Close()
        End If

    End Sub

    ''' <summary>
    ''' Shows the selected item's notes; the access-denied item has no Tag and yields an empty box.
    ''' </summary>
    Private Sub VisualizzaValoriTipoSoluzione1()

        If ImageComboBoxTipiSoluzione1.SelectedItem IsNot Nothing Then

            ' Tag is an Object, so the notes member is resolved by late binding, and each
            ' selectable item must carry an OggettoTipoSoluzione.
            TextBoxNoteTipoSoluzione1.Text = If(ImageComboBoxTipiSoluzione1.SelectedItem.Tag Is Nothing, "", ImageComboBoxTipiSoluzione1.SelectedItem.Tag.NoteTipoSoluzione1)

        Else
            TextBoxNoteTipoSoluzione1.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Same as level 1, reading NoteTipoSoluzione2 from the level-2 item's tag.
    ''' </summary>
    Private Sub VisualizzaValoriTipoSoluzione2()

        If ImageComboBoxTipiSoluzione2.SelectedItem IsNot Nothing Then

            TextBoxNoteTipoSoluzione2.Text = If(ImageComboBoxTipiSoluzione2.SelectedItem.Tag Is Nothing, "", ImageComboBoxTipiSoluzione2.SelectedItem.Tag.NoteTipoSoluzione2)

        Else
            TextBoxNoteTipoSoluzione2.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Same as level 1, reading NoteTipoSoluzione3 from the level-3 item's tag.
    ''' </summary>
    Private Sub VisualizzaValoriTipoSoluzione3()

        If ImageComboBoxTipiSoluzione3.SelectedItem IsNot Nothing Then

            TextBoxNoteTipoSoluzione3.Text = If(ImageComboBoxTipiSoluzione3.SelectedItem.Tag Is Nothing, "", ImageComboBoxTipiSoluzione3.SelectedItem.Tag.NoteTipoSoluzione3)

        Else
            TextBoxNoteTipoSoluzione3.Text = ""
        End If

    End Sub


    '''' <summary>
    '''' Funzione che controlla se il tipo di soluzione selezionato è utilizzabile con il tipo di problema passato
    '''' </summary>
    '''' <param name="SwMostraMessaggi"></param>
    '''' <returns></returns>
    '''' <remarks></remarks>
    Private Function ControllaSIDTipoSoluzione1AutorizzatoPerNuovoTipoProblema(ByVal SwMostraMessaggi As Boolean) As Boolean
        ' Starts True and becomes False only when the query succeeds and finds no authorized row;
        ' a failed connection open also returns True, with no message.
        Dim Ris As Boolean = True
        Dim myConnection As SqlConnection
        Dim myCommand As SqlCommand
        Dim myReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim QuerySelect As String = ""
        Dim SIDTipoSoluzione1 As Guid
        Dim DescrizioneTipoSoluzione1 As String
        Dim SwTipoSoluzione1Trovato As Boolean = False
        Dim SIDTipoSoluzione1SelezionatoGriglia As Guid = GUID_NULLO
        '
        myConnection = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            myConnection.Open()
        Catch myException As Exception
            SwErrore = True
            MessaggioErrore = myException.Message
        End Try
        '
        If Not SwErrore Then
            '
            QuerySelect = "Select SIDTipoSoluzione1, DescrizioneTipoSoluzione1,"
            ' These checks always use the closure authorization function, whatever
            ' TipoAutorizzazioneTipoSoluzione_internal holds.
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                QuerySelect += "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura(@SIDOrganizzazione,"
                QuerySelect += "         @SIDTipoProblema1,"
                QuerySelect += "         @SIDTipoProblema2,"
                QuerySelect += "         @SIDTipoProblema3,"
                QuerySelect += "         SIDTipoSoluzione1,"
                QuerySelect += "         @GuidNullo,"
                QuerySelect += "         @GuidNullo)"
            Else
                ' Without a problem type all rows are authorized, so the check fails only if the
                ' organization has no first-level types.
                QuerySelect += " cast(1 as bit)"
            End If
            '
            QuerySelect += " from TipiSoluzione1"
            QuerySelect += " where SIDOrganizzazione = @SIDOrganizzazione"
            QuerySelect += " order by DescrizioneTipoSoluzione1"
            '
            SwErrore = False
            myCommand = New SqlCommand(QuerySelect, myConnection)
            myCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            myCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_inherited)
            myCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_inherited)
            myCommand.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3_inherited)
            myCommand.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
            Try
                myReader = myCommand.ExecuteReader()
            Catch myException As Exception
                SwErrore = True
                MessaggioErrore = myException.Message
            End Try

            ' Database errors are shown regardless of SwMostraMessaggi and
            ' SwMostraMessaggiErrore_inherited, and the function then returns True.
            If Not SwErrore Then
                '
                '
                With myReader
                    If .HasRows Then
                        Do While .Read
                            Dim PrgRiga As Integer = 0
                            '
                            SIDTipoSoluzione1 = .GetGuid(PrgRiga)
                            PrgRiga += 1
                            DescrizioneTipoSoluzione1 = .GetString(PrgRiga).Trim
                            PrgRiga += 1
                            ' The check only asks whether at least one first-level type is
                            ' authorized for the problem type; it does not test whether the
                            ' selected one is.
                            If .GetBoolean(PrgRiga) Then
                                If SIDTipoSoluzione1 = SIDTipoSoluzione1Selezionato Then
                                    SIDTipoSoluzione1SelezionatoGriglia = SIDTipoSoluzione1
                                End If
                                If Not SwTipoSoluzione1Trovato Then
                                    SwTipoSoluzione1Trovato = True
                                End If
                            End If
                        Loop
                    End If
                    ' The loop reads all rows even after a match, because SwTipoSoluzione1Trovato
                    ' only needs one authorized row.
                    .Close()
                End With
            Else
                '
                '
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            myConnection.Close()
        End If

        If Not SwErrore Then
            ' Ris turns False only on a completed query with no authorized row, which makes the
            ' caller clear the combos.
            If Not SwTipoSoluzione1Trovato Then
                '
                '
                Ris = False
                ' The message appears at most once per control instance. The flag is set even when
                ' SwMostraMessaggi is False, and this class never clears it.
                If Not SwStoppaMessaggiDiErroreSuccessivi_internal Then
                    If SwMostraMessaggi Then
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_primo_livello_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    SwStoppaMessaggiDiErroreSuccessivi_internal = True
                End If
            End If
        End If

        '
        '
        Return Ris

    End Function

    '''' <summary>
    '''' Funzione che controlla se il tipo di soluzione selezionato è utilizzabile con il tipo di problema passato
    '''' </summary>
    '''' <param name="SwMostraMessaggi"></param>
    '''' <returns></returns>
    '''' <remarks></remarks>
    Private Function ControllaSIDTipoSoluzione2AutorizzatoPerNuovoTipoProblema(ByVal SwMostraMessaggi As Boolean) As Boolean
        ' Asks whether any second-level type under the first-level SID from
        ' SIDTipoSoluzione1Selezionato is authorized for closure under the new problem types.
        Dim Ris As Boolean = True
        Dim myConnection As SqlConnection
        Dim myCommand As SqlCommand
        Dim myReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim QuerySelect As String = ""
        Dim SIDTipoSoluzione2 As Guid
        Dim DescrizioneTipoSoluzione2 As String
        Dim SwTipoSoluzione2Trovato As Boolean = False
        Dim SIDTipoSoluzione2SelezionatoGriglia As Guid = GUID_NULLO
        '
        myConnection = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            myConnection.Open()
        Catch myException As Exception
            SwErrore = True
            MessaggioErrore = myException.Message
        End Try
        '
        If Not SwErrore Then
            '
            QuerySelect = "Select SIDTipoSoluzione1, SIDTipoSoluzione2, DescrizioneTipoSoluzione2,"
            ' Without a problem type every row counts, so the check fails only when no
            ' second-level type exists under that parent.
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                QuerySelect += "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura(@SIDOrganizzazione,"
                QuerySelect += "         @SIDTipoProblema1,"
                QuerySelect += "         @SIDTipoProblema2,"
                QuerySelect += "         @SIDTipoProblema3,"
                QuerySelect += "         SIDTipoSoluzione1,"
                QuerySelect += "         SIDTipoSoluzione2,"
                QuerySelect += "         @GuidNullo)"
            Else
                QuerySelect += " cast(1 as bit)"
            End If
            '
            QuerySelect += " from TipiSoluzione2"
            QuerySelect += " where SIDOrganizzazione = @SIDOrganizzazione"
            QuerySelect += "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
            QuerySelect += " order by DescrizioneTipoSoluzione2"
            '
            SwErrore = False
            myCommand = New SqlCommand(QuerySelect, myConnection)
            myCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            myCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_inherited)
            myCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_inherited)
            myCommand.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3_inherited)
            myCommand.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
            ' The parent filter takes the level-1 SID from the property, which after
            ' ModificaTipoProblemaInChiamataCorrente is the initial SID stored at load.
            myCommand.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1Selezionato)
            Try
                myReader = myCommand.ExecuteReader()
            Catch myException As Exception
                SwErrore = True
                MessaggioErrore = myException.Message
            End Try

            If Not SwErrore Then
                '
                '
                With myReader
                    If .HasRows Then
                        Do While .Read
                            ' The first column is read here too, so in this query the
                            ' authorization bit is the fourth column, not the third as in the
                            ' level-1 and level-3 checks.
                            Dim PrgRiga As Integer = 0
                            '
                            Dim SIDTipoSoluzione1 As Guid = .GetGuid(PrgRiga)
                            PrgRiga += 1
                            SIDTipoSoluzione2 = .GetGuid(PrgRiga)
                            PrgRiga += 1
                            DescrizioneTipoSoluzione2 = .GetString(PrgRiga).Trim
                            PrgRiga += 1
                            If .GetBoolean(PrgRiga) Then
                                If SIDTipoSoluzione2 = SIDTipoSoluzione2Selezionato Then
                                    SIDTipoSoluzione2SelezionatoGriglia = SIDTipoSoluzione2
                                End If
                                If Not SwTipoSoluzione2Trovato Then
                                    SwTipoSoluzione2Trovato = True
                                End If
                            End If
                        Loop
                    End If
                    .Close()
                End With
            Else
                '
                '
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            myConnection.Close()
        End If

        If Not SwErrore Then
            ' Example: three second-level rows under the stored parent, all rejected by the
            ' function, give Ris False and one message if none was shown before.
            If Not SwTipoSoluzione2Trovato Then
                '
                '
                Ris = False
                If Not SwStoppaMessaggiDiErroreSuccessivi_internal Then
                    If SwMostraMessaggi Then
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_secondo_livello_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    SwStoppaMessaggiDiErroreSuccessivi_internal = True
                End If
            End If
        End If

        '
        '
        Return Ris

    End Function

    '''' <summary>
    '''' Funzione che controlla se il tipo di soluzione di terzo livello selezionato è utilizzabile con il tipo di problema passato
    '''' </summary>
    '''' <param name="SwMostraMessaggi"></param>
    '''' <returns></returns>
    '''' <remarks></remarks>
    Private Function ControllaSIDTipoSoluzione3AutorizzatoPerNuovoTipoProblema(ByVal SwMostraMessaggi As Boolean) As Boolean
        ' Asks whether any third-level type under the stored first- and second-level SIDs, apart
        ' from GUID_SISTEMA, is authorized under the new problem types.
        Dim Ris As Boolean = True
        Dim myConnection As SqlConnection
        Dim myCommand As SqlCommand
        Dim myReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim QuerySelect As String = ""
        Dim SIDTipoSoluzione3 As Guid
        Dim DescrizioneTipoSoluzione3 As String
        Dim SwTipoSoluzione3Trovato As Boolean = False
        Dim SIDTipoSoluzione3SelezionatoGriglia As Guid = GUID_NULLO
        '
        myConnection = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            myConnection.Open()
        Catch myException As Exception
            SwErrore = True
            MessaggioErrore = myException.Message
        End Try
        '
        If Not SwErrore Then
            '
            QuerySelect = "Select SIDTipoSoluzione3, DescrizioneTipoSoluzione3,"
            ' Without a problem type every listed row counts, so the check fails only when no
            ' third-level type other than GUID_SISTEMA exists under the pair.
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                ' Level 3 uses FNTipoProblemaTipoSoluzione3Autorizzato with all three solution
                ' columns, so no @GuidNullo parameter is sent.
                QuerySelect += "   dbo.FNTipoProblemaTipoSoluzione3Autorizzato(@SIDOrganizzazione,"
                QuerySelect += "         @SIDTipoProblema1,"
                QuerySelect += "         @SIDTipoProblema2,"
                QuerySelect += "         @SIDTipoProblema3,"
                QuerySelect += "         SIDTipoSoluzione1,"
                QuerySelect += "         SIDTipoSoluzione2,"
                QuerySelect += "         SIDTipoSoluzione3)"
            Else
                QuerySelect += " cast(1 as bit)"
            End If
            '
            QuerySelect += " from TipiSoluzione3"
            QuerySelect += " where SIDOrganizzazione = @SIDOrganizzazione"
            QuerySelect += "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
            QuerySelect += "   and SIDTipoSoluzione2 = @SIDTipoSoluzione2"
            ' Rows whose third-level SID equals GUID_SISTEMA are left out of this check.
            QuerySelect += "   and SIDTipoSoluzione3 <> @GuidSistema"
            QuerySelect += " order by DescrizioneTipoSoluzione3"
            '
            SwErrore = False
            myCommand = New SqlCommand(QuerySelect, myConnection)
            myCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            myCommand.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_inherited)
            myCommand.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_inherited)
            myCommand.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3_inherited)
            ' Both parent SIDs come from the properties, which with the never-rendered flag set
            ' return the SIDs stored at load.
            myCommand.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1Selezionato)
            myCommand.Parameters.AddWithValue("@SIDTipoSoluzione2", SIDTipoSoluzione2Selezionato)
            myCommand.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)
            Try
                myReader = myCommand.ExecuteReader()
            Catch myException As Exception
                SwErrore = True
                MessaggioErrore = myException.Message
            End Try

            If Not SwErrore Then
                '
                '
                With myReader
                    If .HasRows Then
                        Do While .Read
                            Dim PrgRiga As Integer = 0
                            '
                            SIDTipoSoluzione3 = .GetGuid(PrgRiga)
                            PrgRiga += 1
                            DescrizioneTipoSoluzione3 = .GetString(PrgRiga).Trim
                            PrgRiga += 1
                            If .GetBoolean(PrgRiga) Then
                                If SIDTipoSoluzione3 = SIDTipoSoluzione3Selezionato Then
                                    SIDTipoSoluzione3SelezionatoGriglia = SIDTipoSoluzione3
                                End If
                                If Not SwTipoSoluzione3Trovato Then
                                    SwTipoSoluzione3Trovato = True
                                End If
                            End If
                        Loop
                    End If
                    .Close()
                End With
            Else
                '
                '
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            myConnection.Close()
        End If

        If Not SwErrore Then
            ' A failure here comes after levels 1 and 2 passed, so it is the only check that can
            ' fail with both upper levels authorized.
            If Not SwTipoSoluzione3Trovato Then
                '
                '
                Ris = False
                If Not SwStoppaMessaggiDiErroreSuccessivi_internal Then
                    If SwMostraMessaggi Then
                        MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_terzo_livello_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    SwStoppaMessaggiDiErroreSuccessivi_internal = True
                End If
            End If
        End If

        '
        '
        Return Ris

    End Function

#End Region

#Region "Proprietà pubbliche"

    ''' <summary>
    ''' Returns the stored initial SID before the first render; after that it returns the SID in the
    ''' selected item's tag, or GUID_NULLO when nothing is selected or the item has no tag.
    ''' </summary>
    Public ReadOnly Property SIDTipoSoluzione1Selezionato() As Guid
        Get
            Dim Ris As Guid
            Dim OggettoTipoSoluzioneSelezionato As OggettoTipoSoluzione
            Try
                ' With no selection, SelectedItem is Nothing and reading Tag throws, so the Catch
                ' yields an object whose SIDs are GUID_NULLO.
                OggettoTipoSoluzioneSelezionato = CType(ImageComboBoxTipiSoluzione1.SelectedItem.Tag, OggettoTipoSoluzione)
            Catch myException As Exception
                OggettoTipoSoluzioneSelezionato = New OggettoTipoSoluzione(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            End Try
            ' Covers an item whose Tag is Nothing, such as the access-denied item, where the cast
            ' yields Nothing without throwing.
            If OggettoTipoSoluzioneSelezionato Is Nothing Then
                OggettoTipoSoluzioneSelezionato = New OggettoTipoSoluzione(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            End If
            ' While the control has never been rendered the stored initial SID is returned,
            ' because the combos are still empty.
            If SwControlloMaiRenderizzato_inherited Then
                Ris = SIDTipoSoluzione1SelezionatoIniziale_internal
            Else
                Ris = OggettoTipoSoluzioneSelezionato.SIDTipoSoluzione1
            End If
            Return Ris
        End Get
    End Property

    ''' <summary>
    ''' Reads the level-2 SID from the selected item's tag, which also carries the parent SID it was
    ''' loaded under.
    ''' </summary>
    Public ReadOnly Property SIDTipoSoluzione2Selezionato() As Guid
        Get
            Dim Ris As Guid
            Dim OggettoTipoSoluzioneSelezionato As OggettoTipoSoluzione
            Try
                OggettoTipoSoluzioneSelezionato = CType(ImageComboBoxTipiSoluzione2.SelectedItem.Tag, OggettoTipoSoluzione)
            Catch myException As Exception
                OggettoTipoSoluzioneSelezionato = New OggettoTipoSoluzione(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            End Try
            If OggettoTipoSoluzioneSelezionato Is Nothing Then
                OggettoTipoSoluzioneSelezionato = New OggettoTipoSoluzione(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            End If
            If SwControlloMaiRenderizzato_inherited Then
                Ris = SIDTipoSoluzione2SelezionatoIniziale_internal
            Else
                Ris = OggettoTipoSoluzioneSelezionato.SIDTipoSoluzione2
            End If
            Return Ris
        End Get
    End Property

    ''' <summary>
    ''' Reads the level-3 SID from the selected item's tag; the same tag also holds the first- and
    ''' second-level SIDs of its path.
    ''' </summary>
    Public ReadOnly Property SIDTipoSoluzione3Selezionato() As Guid
        Get
            Dim Ris As Guid
            Dim OggettoTipoSoluzioneSelezionato As OggettoTipoSoluzione
            Try
                OggettoTipoSoluzioneSelezionato = CType(ImageComboBoxTipiSoluzione3.SelectedItem.Tag, OggettoTipoSoluzione)
            Catch myException As Exception
                OggettoTipoSoluzioneSelezionato = New OggettoTipoSoluzione(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            End Try
            If OggettoTipoSoluzioneSelezionato Is Nothing Then
                OggettoTipoSoluzioneSelezionato = New OggettoTipoSoluzione(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            End If
            If SwControlloMaiRenderizzato_inherited Then
                Ris = SIDTipoSoluzione3SelezionatoIniziale_internal
            Else
                Ris = OggettoTipoSoluzioneSelezionato.SIDTipoSoluzione3
            End If
            Return Ris
        End Get
    End Property

    ''' <summary>
    ''' Set by operator changes in any combo and by a failed check in
    ''' ModificaTipoProblemaInChiamataCorrente; this class never sets it back to False.
    ''' </summary>
    Public ReadOnly Property SwControlloModificatoMaNonSalvato() As Boolean
        Get
            Return SwControlloModificatoMaNonSalvato_inherited
        End Get
    End Property

#End Region

End Class
