' Hosts three linked image combo boxes for picking a solution type at three nested levels. Each
' level's list is filtered by the choice above it. When a problem type is known, each entry is
' also marked as authorized or not, for closing or for disapproving a ticket. One of the three
' CaricaDati entry points stores the organization, the optional problem types or call identity and
' the initial selections, then empties the combos and marks the control as never rendered.
' Renderizza later fills the combos through CaricaControlli_Livello1, cascading from level 1 to 2
' to 3, while SwControlloInCaricamento_inherited keeps the SelectedIndexChanged handlers from
' cascading a second time. The Selezionato properties read the chosen identifiers from the item
' Tags, but return the stored initial values until the first render.
Option Explicit On
Option Infer Off

Imports System.Data.SqlClient
Imports LanleRix.ModuliComuni.ModuloFunzioni
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
''' <summary>
''' Most state lives in the base class's _inherited fields: organization, problem types, call key,
''' loading and render flags, and the display switches. Among its own fields this class adds the
''' initial selections, the authorization mode and a warning latch.
''' </summary>
Public Class ControlloCondizionatoEreditatoSelezioneTipoSoluzione350_light
    Inherits ControlloCondizionatoBase

    ''' <summary>
    ''' Solution-type identifiers to preselect at levels 1, 2 and 3 on the first render. They come
    ''' from the CaricaDati callers or from the stored call, and the Selezionato properties return
    ''' them for as long as the control has never been rendered.
    ''' </summary>
    Private SIDTipoSoluzione1SelezionatoIniziale_internal As Guid = GUID_NULLO
    Private SIDTipoSoluzione2SelezionatoIniziale_internal As Guid = GUID_NULLO
    Private SIDTipoSoluzione3SelezionatoIniziale_internal As Guid = GUID_NULLO
    Private TipoOggetto_internal As TipoOggettoChiamata
    Private SIDOggetto_internal As Guid
    ''' <summary>
    ''' Chooses which database authorization function the loading queries call (closing or
    ''' disapproval) and which warning texts appear. The plain CaricaDati leaves it untouched, so on
    ''' a new instance it stays CHIUSURA.
    ''' </summary>
    Private TipoAutorizzazioneTipoSoluzione_internal As TipoAutorizzazioneTipoSoluzione = TipoAutorizzazioneTipoSoluzione.CHIUSURA
    ''' <summary>
    ''' Latches once any of the three ControllaSIDTipoSoluzione checks has reported a level with no
    ''' usable types. Nothing in this class sets it back to False, so that warning appears at most
    ''' once per instance of the control.
    ''' </summary>
    Private SwStoppaMessaggiDiErroreSuccessivi_internal As Boolean = False

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Entry point without problem types or call: only the organization and the three initial
    ''' selections are stored. The problem-type fields and the show-unauthorized switches keep
    ''' whatever they held, so with SIDTipoProblema1_inherited at GUID_NULLO every loaded row counts
    ''' as authorized. Nothing is queried here; the combos are emptied and the control is flagged as
    ''' never rendered, so the data are read on the next Renderizza.
    ''' </summary>
    Public Sub CaricaDati(ByVal TipoConfigurazioneControllo As TipoConfigurazioneControllo, ByVal SwMostraMessaggiErrore As Boolean, ByVal SwConsentiComboBoxVuoti As Boolean, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoSoluzione1SelezionatoIniziale As Guid, ByVal SIDTipoSoluzione2SelezionatoIniziale As Guid, ByVal SIDTipoSoluzione3SelezionatoIniziale As Guid)
        Call InizializzaControllo(TipoConfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)
        ' While this flag is True, the Selezionato properties answer with the stored initial
        ' identifiers instead of reading the combos. Renderizza also uses it to know that it must
        ' preselect those identifiers.
        SwControlloMaiRenderizzato_inherited = True
        SIDOrganizzazione_inherited = SIDOrganizzazione
        Me.SIDTipoSoluzione1SelezionatoIniziale_internal = SIDTipoSoluzione1SelezionatoIniziale
        Me.SIDTipoSoluzione2SelezionatoIniziale_internal = SIDTipoSoluzione2SelezionatoIniziale
        Me.SIDTipoSoluzione3SelezionatoIniziale_internal = SIDTipoSoluzione3SelezionatoIniziale
        SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti
        ' Clears the three combos inside the loading flag, so the emptied lists raise no cascading
        ' reload. The real lists are built later by Renderizza.
        Call ResettaImageComboBox()
    End Sub

    ''' <summary>
    ''' Entry point used when the problem types are known but no call is. Besides the organization
    ''' and the initial selections, it stores the three problem identifiers and the authorization
    ''' mode, so each loaded row is checked by the closing or disapproval function for that problem.
    ''' </summary>
    Public Sub CaricaDatiConTipoProblema(ByVal TipoconfigurazioneControllo As TipoConfigurazioneControllo, ByVal SwMostraMessaggiErrore As Boolean, ByVal SwMostraElementiNonAutorizzati As Boolean, ByVal SwMostraSoloElementiNonAutorizzatiNecessari As Boolean, ByVal TipoAutorizzazioneTipoSoluzione As TipoAutorizzazioneTipoSoluzione, ByVal SwConsentiComboBoxVuoti As Boolean, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, ByVal SIDTipoSoluzione1SelezionatoIniziale As Guid, ByVal SIDTipoSoluzione2SelezionatoIniziale As Guid, ByVal SIDTipoSoluzione3SelezionatoIniziale As Guid)
        Call InizializzaControllo(TipoconfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)
        SwControlloMaiRenderizzato_inherited = True
        Me.TipoAutorizzazioneTipoSoluzione_internal = TipoAutorizzazioneTipoSoluzione
        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDTipoProblema1_inherited = SIDTipoProblema1
        SIDTipoProblema2_inherited = SIDTipoProblema2
        SIDTipoProblema3_inherited = SIDTipoProblema3
        Me.SIDTipoSoluzione1SelezionatoIniziale_internal = SIDTipoSoluzione1SelezionatoIniziale
        Me.SIDTipoSoluzione2SelezionatoIniziale_internal = SIDTipoSoluzione2SelezionatoIniziale
        Me.SIDTipoSoluzione3SelezionatoIniziale_internal = SIDTipoSoluzione3SelezionatoIniziale
        SwMostraElementiNonAutorizzati_inherited = SwMostraElementiNonAutorizzati
        ' The "only the necessary unauthorized ones" switch is meaningful only together with the
        ' "show unauthorized" switch, so forcing it to False otherwise keeps the pair consistent.
        ' The loaders' filter requires the first switch to be True in both of its branches anyway.
        ' Example: show=False, onlyNecessary=True is stored as False, False, and unauthorized rows
        ' are never listed.
        If SwMostraElementiNonAutorizzati_inherited = True Then
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = SwMostraSoloElementiNonAutorizzatiNecessari
        Else
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False
        End If
        SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti
        Call ResettaImageComboBox()
    End Sub

    ''' <summary>
    ''' Entry point for an existing call. It stores the call's type, year and number and lets
    ''' CaricaDatiChiamata read the problem types and the solution types already saved for that
    ''' call. Those solution types then become the initial selections for the first render.
    ''' </summary>
    Public Sub CaricaDatiConChiamata(ByVal TipoConfigurazioneControllo As TipoConfigurazioneControllo, ByVal SwMostraMessaggiErrore As Boolean, ByVal SwMostraElementiNonAutorizzati As Boolean, ByVal TipoAutorizzazioneTipoSoluzione As TipoAutorizzazioneTipoSoluzione, ByVal SwMostraSoloElementiNonAutorizzatiNecessari As Boolean, ByVal SwConsentiComboBoxVuoti As Boolean, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer)
        Call InizializzaControllo(TipoConfigurazioneControllo, SwMostraMessaggiErrore, NomeServer, NomeDatabase, ConnectionTimeOut)
        SwControlloMaiRenderizzato_inherited = True
        Me.TipoAutorizzazioneTipoSoluzione_internal = TipoAutorizzazioneTipoSoluzione
        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDTipoChiamata_inherited = SIDTipoChiamata
        AnnoRiferimento_inherited = AnnoRiferimento
        NumeroChiamata_inherited = NumeroChiamata
        ' Runs after the organization and call identifiers are stored, because its queries filter
        ' on all four. It overwrites the three problem fields and the three initial solution
        ' fields when a row is found, and leaves them unchanged when none is.
        Call CaricaDatiChiamata()
        SwMostraElementiNonAutorizzati_inherited = SwMostraElementiNonAutorizzati
        If SwMostraElementiNonAutorizzati_inherited = True Then
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = SwMostraSoloElementiNonAutorizzatiNecessari
        Else
            SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False
        End If
        SwConsentiComboBoxVuoti_inherited = SwConsentiComboBoxVuoti
        Call ResettaImageComboBox()
    End Sub

    ''' <summary>
    ''' Replaces the problem types of the call being edited, then asks level by level whether any
    ''' solution type is still authorized for the new problem. The checks run in order and stop at
    ''' the first failing level. On a failure the control is marked as modified and all combos are
    ''' emptied; otherwise the current lists stay as they are. Either way the next Renderizza
    ''' reloads all three levels against the new problem types.
    ''' </summary>
    Public Sub ModificaTipoProblemaInChiamataCorrente(ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid)
        SIDTipoProblema1_inherited = SIDTipoProblema1
        SIDTipoProblema2_inherited = SIDTipoProblema2
        SIDTipoProblema3_inherited = SIDTipoProblema3

        'cosi questo controllo verrà ridisegnato, aggiornato e renderizzato la prima volta che lo si rende visibile
        'e che quindi il valore può essere letto
        SwControlloMaiRenderizzato_inherited = True

        'controllo per verificare che il tipo soluzione attualmente selezionato sia autorizzato con il nuovo tipo problema
        If Me.ControllaSIDTipoSoluzione1AutorizzatoPerNuovoTipoProblema(True) = True Then
            ' The never-rendered flag was just set, so the Selezionato properties now return the
            ' stored initial identifiers. The level-2 and level-3 checks therefore filter on the
            ' initial level-1 and level-2 choices rather than on what the combos show.
            If Me.ControllaSIDTipoSoluzione2AutorizzatoPerNuovoTipoProblema(True) = True Then
                If Me.ControllaSIDTipoSoluzione3AutorizzatoPerNuovoTipoProblema(True) = False Then
                    ' A level with no authorized type invalidates any choice at and below it. The
                    ' control is flagged as changed, which callers see through
                    ' SwControlloModificatoMaNonSalvato, and the combos stay empty until the next
                    ' render.
                    SwControlloModificatoMaNonSalvato_inherited = True
                    Call ResettaImageComboBox()
                    Exit Sub
                End If
            Else
                ' Level 2 failed, so level 3 is not checked at all.
                SwControlloModificatoMaNonSalvato_inherited = True
                Call ResettaImageComboBox()
                Exit Sub
            End If
        Else
            ' Level 1 failed, so levels 2 and 3 are skipped; at most one of the three warnings can
            ' therefore appear per call of this method.
            SwControlloModificatoMaNonSalvato_inherited = True
            Call ResettaImageComboBox()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Fixes the tab order of the three combos as 0, 1, 2, top to bottom, so keyboard focus follows
    ''' the cascade. Any per-configuration adjustment has to come after these assignments, or they
    ''' overwrite it.
    ''' </summary>
    Private Sub ControlloCondizionatoEreditatoChiusura350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Tabindex As Integer = 0

        'globalizzo
        Call GlobalizzaControlli()

        'gestione dell'ordine di focus (da mettere sempre all'inizio prima di tutti
        'gli SWITCH e IF ed eventualmente personalizzanto in quei punti)
        Tabindex = 0
        Me.ImageComboBoxTipiSoluzione1.TabIndex = Tabindex
        Tabindex += 1
        Me.ImageComboBoxTipiSoluzione2.TabIndex = Tabindex
        Tabindex += 1
        Me.ImageComboBoxTipiSoluzione3.TabIndex = Tabindex
    End Sub

    '######################################################################################################################################################
    'TIPO SOLUZIONE 1   ### TIPO SOLUZIONE 1   ### TIPO SOLUZIONE 1   ### TIPO SOLUZIONE 1   ### TIPO SOLUZIONE 1   ### TIPO SOLUZIONE 1   ### TIPO SOLUZIONE 1
    '######################################################################################################################################################
    Private Sub ImageComboTipiTipoSoluzione1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiSoluzione1.Load

    End Sub

    ''' <summary>
    ''' A user change of level 1 invalidates the lower levels, so level 2 is reloaded for the new
    ''' level-1 identifier and, through it, level 3. GUID_NULLO is passed as the level-2 and level-3
    ''' targets, so earlier lower-level choices are not carried over and the loaders' default
    ''' preselection applies. The loading-flag test skips all this when the change comes from a
    ''' programmatic reload.
    ''' </summary>
    Private Sub ImageComboTipiSoluzione1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiSoluzione1.SelectedIndexChanged
        If SwControlloInCaricamento_inherited = False Then
            SwControlloModificatoMaNonSalvato_inherited = True
            Call CaricaControlli_Livello2(SIDTipoSoluzione1Selezionato, GUID_NULLO, GUID_NULLO)

            'scateno l'evento dell'eventuale classe base ereditata (che ovviamente può non esistere)
            Call EseguiEventoClasseBaseValoriModificati()
        End If
    End Sub


    '######################################################################################################################################################
    'TIPO SOLUZIONE 2   ### TIPO SOLUZIONE 2   ### TIPO SOLUZIONE 2   ### TIPO SOLUZIONE 2   ### TIPO SOLUZIONE 2   ### TIPO SOLUZIONE 2   ### TIPO SOLUZIONE 2
    '######################################################################################################################################################
    Private Sub ImageComboTipiSoluzione2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiSoluzione2.Load

    End Sub

    ''' <summary>
    ''' A user change of level 2 reloads only level 3, filtered by the current level-1 and level-2
    ''' choices; level 1 is left alone.
    ''' </summary>
    Private Sub ImageComboTipiSoluzione2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiSoluzione2.SelectedIndexChanged
        If SwControlloInCaricamento_inherited = False Then
            SwControlloModificatoMaNonSalvato_inherited = True
            Call CaricaControlli_Livello3(SIDTipoSoluzione1Selezionato, SIDTipoSoluzione2Selezionato, GUID_NULLO)

            'scateno l'evento dell'eventuale classe base ereditata (che ovviamente può non esistere)
            Call EseguiEventoClasseBaseValoriModificati()
        End If
    End Sub


    '######################################################################################################################################################
    'TIPO SOLUZIONE 3   ### TIPO SOLUZIONE 3   ### TIPO SOLUZIONE 3   ### TIPO SOLUZIONE 3   ### TIPO SOLUZIONE 3   ### TIPO SOLUZIONE 3   ### TIPO SOLUZIONE 3
    '######################################################################################################################################################
    Private Sub ImageComboTipiSoluzione3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiSoluzione3.Load

    End Sub

    ''' <summary>
    ''' Level 3 has nothing below it, so a user change only re-evaluates the enabled state of the
    ''' combos and notifies the derived class.
    ''' </summary>
    Private Sub ImageComboTipiSoluzione3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxTipiSoluzione3.SelectedIndexChanged
        If SwControlloInCaricamento_inherited = False Then
            SwControlloModificatoMaNonSalvato_inherited = True

            Call ControllaValorizzazioneControllo()
            Call ControllaVisualizzazioneControllo()
            'scateno l'evento dell'eventuale classe base ereditata (che ovviamente può non esistere)
            Call EseguiEventoClasseBaseValoriModificati()
        End If
    End Sub

    Private Sub GlobalizzaControlli()

    End Sub

    ''' <summary>
    ''' Empties all three combos without querying. The loading flag is raised around the Clear
    ''' calls, so any SelectedIndexChanged caused by emptying a list does not start a reload. The
    ''' flag is lowered unconditionally afterwards, so calling this from inside another load would
    ''' end that load's suppression early.
    ''' </summary>
    Private Sub ResettaImageComboBox()
        SwControlloInCaricamento_inherited = True
        Me.ImageComboBoxTipiSoluzione1.Items.Clear()
        Me.ImageComboBoxTipiSoluzione2.Items.Clear()
        Me.ImageComboBoxTipiSoluzione3.Items.Clear()
        SwControlloInCaricamento_inherited = False

    End Sub

    '******************************************************************************************************************************************
    Private Sub CaricaControlli_Livello1(ByVal SIDTipoSoluzione1Iniziale As Guid, ByVal SIDTipoSoluzione2Iniziale As Guid, ByVal SIDTipoSoluzione3Iniziale As Guid)
        ' Full reload from level 1 down, used by Renderizza. Each lower combo is queried only when
        ' the one above ended with a selected item; otherwise it is emptied. The loading flag
        ' stays raised for the whole cascade, so the SelectedIndexChanged handlers do not reload
        ' the lower levels a second time.
        SwControlloInCaricamento_inherited = True

        '##################################################################################################################################
        'carico la combo per i tipi di soluzione 1
        Call CaricaImageComboBoxTipiSoluzione1(SIDTipoSoluzione1Iniziale)

        'carico la combo per i tipi di soluzione 2, e lo faccio SOLO se ho selezionato qualcosa di valido dalla combo precedente
        'che poteva eventualmente essere vuota
        If Me.ImageComboBoxTipiSoluzione1.SelectedItem IsNot Nothing Then
            ' Passes the identifier actually selected in combo 1, not SIDTipoSoluzione1Iniziale,
            ' because when the initial level-1 type was not listed, the loader selected the first
            ' item or none. Example: initial A absent, list [B, C], empty combos not allowed: B is
            ' selected, and level 2 is loaded for B while still aiming at
            ' SIDTipoSoluzione2Iniziale.
            Call CaricaImageComboBoxTipiSoluzione2(SIDTipoSoluzione1Selezionato, SIDTipoSoluzione2Iniziale)
            'carico la combo per i tipi di soluzione 3, e lo faccio SOLO se ho selezionato qualcosa di valido dalla combo precedente
            'che poteva eventualmente essere vuota
            If Me.ImageComboBoxTipiSoluzione2.SelectedItem IsNot Nothing Then
                Call CaricaImageComboBoxTipiSoluzione3(SIDTipoSoluzione1Selezionato, SIDTipoSoluzione2Selezionato, SIDTipoSoluzione3Iniziale)
            Else
                ' Level 2 ended without a selection (no rows, or empty combos allowed and no
                ' match), so level 3 has no parent and is emptied instead of queried.
                Me.ImageComboBoxTipiSoluzione3.Items.Clear()
            End If
        Else
            Me.ImageComboBoxTipiSoluzione2.Items.Clear()
            Me.ImageComboBoxTipiSoluzione3.Items.Clear()
        End If

        ' The visual state is computed only after all levels are filled, because
        ' ControllaVisualizzazioneControllo enables each combo according to whether it has a
        ' selected item.
        Call ControllaValorizzazioneControllo()
        Call ControllaVisualizzazioneControllo()

        '##################################################################################################################################
        SwControlloInCaricamento_inherited = False
    End Sub

    '******************************************************************************************************************************************
    Private Sub CaricaControlli_Livello2(ByVal SIDTipoSoluzione1Iniziale As Guid, ByVal SIDTipoSoluzione2Iniziale As Guid, ByVal SIDTipoSoluzione3Iniziale As Guid)
        ' Reload from level 2 down, called when the user changes level 1. The first argument is
        ' the level-1 parent whose children are listed. The third is the level-3 target, used only
        ' if level 2 ends with a selection.
        SwControlloInCaricamento_inherited = True

        '##################################################################################################################################
        'carico la combo per i tipi di soluzione 2, e lo faccio SOLO se ho selezionato qualcosa di valido dalla combo precedente
        'che poteva eventualmente essere vuota
        Call CaricaImageComboBoxTipiSoluzione2(SIDTipoSoluzione1Iniziale, SIDTipoSoluzione2Iniziale)
        'carico la combo per i tipi di soluzione 3, e lo faccio SOLO se ho selezionato qualcosa di valido dalla combo precedente
        'che poteva eventualmente essere vuota
        If Me.ImageComboBoxTipiSoluzione2.SelectedItem IsNot Nothing Then
            ' Level 3 is filtered by what combo 2 actually selected after its reload, which may be
            ' the first item rather than the requested target.
            Call CaricaImageComboBoxTipiSoluzione3(SIDTipoSoluzione1Selezionato, SIDTipoSoluzione2Selezionato, SIDTipoSoluzione3Iniziale)
        Else
            Me.ImageComboBoxTipiSoluzione3.Items.Clear()
        End If

        Call ControllaValorizzazioneControllo()
        Call ControllaVisualizzazioneControllo()

        '##################################################################################################################################
        SwControlloInCaricamento_inherited = False
    End Sub

    '******************************************************************************************************************************************
    Private Sub CaricaControlli_Livello3(ByVal SIDTipoSoluzione1Iniziale As Guid, ByVal SIDTipoSoluzione2Iniziale As Guid, ByVal SIDTipoSoluzione3Iniziale As Guid)
        ' Reload of level 3 alone, called when the user changes level 2. The first two arguments
        ' are the parent filters of the query, and the third is the item to preselect.
        SwControlloInCaricamento_inherited = True

        '##################################################################################################################################
        Call CaricaImageComboBoxTipiSoluzione3(SIDTipoSoluzione1Iniziale, SIDTipoSoluzione2Iniziale, SIDTipoSoluzione3Iniziale)

        Call ControllaValorizzazioneControllo()
        Call ControllaVisualizzazioneControllo()

        '##################################################################################################################################
        SwControlloInCaricamento_inherited = False
    End Sub

    '******************************************************************************************************************************************
    Private Sub CaricaImageComboBoxTipiSoluzione1(ByVal SIDTipoSoluzione1DaSelezionare As System.Guid)
        ' Fills combo 1 with the organization's level-1 solution types, ordered by description,
        ' and preselects SIDTipoSoluzione1DaSelezionare when it is listed. Each row carries an
        ' authorization bit: authorized rows are always added, unauthorized ones only under the
        ' show-unauthorized switches, with a forbidden icon and suffix. A failed query leaves a
        ' single selected placeholder reporting denied access, while a failed connection leaves
        ' the combo as it was. Errors reach a message box only when
        ' SwMostraMessaggiErrore_inherited is set.
        Dim Sqlcn As SqlConnection
        Dim SqlCmd As SqlCommand
        Dim SQLDR As SqlDataReader = Nothing
        Dim SQLString As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDTipoSoluzione1 As System.Guid
        Dim DescrizioneTipoSoluzione1 As String = ""
        Dim NoteTipoSoluzione1 As String = ""
        Dim OggettoTipoSoluzione1 As OggettoTipoSoluzione
        Dim imgCntrItem1 As ImageControlItem
        Dim SwTipoSoluzione1DaAggiungere As Boolean
        ' IndexPosizionale is the combo position of the item to preselect, and stays -1 while it
        ' is not found. NumeroElementiStampati counts only the items actually added, so skipped
        ' rows do not shift the positions.
        Dim IndexPosizionale As Integer = -1
        Dim NumeroElementiStampati As Integer = 0
        Dim SwPrimoElementoTrovato As Boolean = False
        Dim i As Integer

        ' A new connection is built for each load from LogiXSP_inherited.StringaConnessione with
        ' the inherited server and database names. It is closed at the end of the path that
        ' follows a successful open.
        Sqlcn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Sqlcn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try
        If SwErrore = False Then
            'carico anzitutto la combo della soluzione 1
            Call ImageComboBoxTipiSoluzione1.Clear()
            ' The combo is emptied just above only once the connection has opened, so a connection
            ' failure leaves the previous list and selection in place. Enabled is set here, but
            ' the ControllaVisualizzazioneControllo call in CaricaControlli_Livello* decides the
            ' final state.
            Me.ImageComboBoxTipiSoluzione1.Enabled = True

            SQLString = "Select SIDTipoSoluzione1, DescrizioneTipoSoluzione1, NoteTipoSoluzione1,"
            'if problema non nothing ##########################################
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                ' With a problem type set, the fourth column is a database function chosen by the
                ' authorization mode. It receives the three problem identifiers and this row's
                ' level-1 identifier, with @GUIDNullo in the level-2 and level-3 slots because a
                ' level-1 type has no lower parts. Without a problem type, the other branch
                ' selects a constant 1 bit, so every row reads as authorized.
                Select Case Me.TipoAutorizzazioneTipoSoluzione_internal
                    Case TipoAutorizzazioneTipoSoluzione.CHIUSURA
                        SQLString = SQLString & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura(@SIDOrganizzazione,"
                    Case TipoAutorizzazioneTipoSoluzione.DISAPPROVAZIONE
                        SQLString = SQLString & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"
                End Select
                SQLString = SQLString & "         @SIDTipoProblema1,"
                SQLString = SQLString & "         @SIDTipoProblema2,"
                SQLString = SQLString & "         @SIDTipoProblema3,"
                SQLString = SQLString & "         SIDTipoSoluzione1,"
                SQLString = SQLString & "         @GUIDNullo,"
                SQLString = SQLString & "         @GUIDNullo)"
            Else
                SQLString = SQLString & "   cast(1 as bit)"
            End If
            SQLString = SQLString & " from TipiSoluzione1"
            SQLString = SQLString & " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLString = SQLString & " order by DescrizioneTipoSoluzione1"
            SwErrore = False
            ' All values reach the query as parameters. The problem and @GUIDNullo parameters are
            ' added in both branches, even when the constant-bit form does not reference them.
            SqlCmd = New SqlCommand(SQLString, Sqlcn)
            SqlCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            SqlCmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_inherited)
            SqlCmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_inherited)
            SqlCmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3_inherited)
            SqlCmd.Parameters.AddWithValue("@GUIDNullo", GUID_NULLO)
            Try
                SQLDR = SqlCmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            ' A successful ExecuteReader with no rows skips the loop and leaves
            ' SwPrimoElementoTrovato False, which leads to the no-usable-types branch further
            ' down.
            If SwErrore = False Then 'eseguo codice di caricamento della combo solo se c'è stato un esito positivo da parte della query in lettura
                With SQLDR
                    If .HasRows Then
                        Do While .Read
                            'carico dati dalla lettura precedente
                            i = 0
                            ' The ordinal reads follow the select list: 0 identifier, 1
                            ' description, 2 notes, 3 authorization bit. Changing the column order
                            ' in SQLString means changing these indexes too. Description and notes
                            ' are trimmed before use.
                            SIDTipoSoluzione1 = .GetGuid(i)
                            i += 1
                            DescrizioneTipoSoluzione1 = .GetString(i).Trim
                            i += 1
                            NoteTipoSoluzione1 = .GetString(i).Trim
                            i += 1
                            'carico oggetto e lo aggiungo nella combobox
                            SwTipoSoluzione1DaAggiungere = .GetBoolean(i)
                            ' The bit is True for authorized rows, and for every row when no
                            ' problem type is set.
                            If SwTipoSoluzione1DaAggiungere = True Then
                                'carico oggetto e lo aggiungo nella combobox
                                SwPrimoElementoTrovato = True
                                ' The Tag object keeps the identifier in the level-1 slot of
                                ' OggettoTipoSoluzione, with the lower slots at GUID_NULLO. The
                                ' description and notes go into the first description and notes
                                ' slots. SIDTipoSoluzione1Selezionato later reads the identifier
                                ' back from here.
                                OggettoTipoSoluzione1 = New OggettoTipoSoluzione(SIDTipoSoluzione1, GUID_NULLO, GUID_NULLO, DescrizioneTipoSoluzione1, "", "", NoteTipoSoluzione1, "", "")
                                imgCntrItem1 = New ImageControlItem
                                imgCntrItem1.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1))
                                imgCntrItem1.Text = DescrizioneTipoSoluzione1
                                imgCntrItem1.Tag = OggettoTipoSoluzione1
                                ImageComboBoxTipiSoluzione1.AddItem(imgCntrItem1)
                                'individuo il tipo soluzione da preselezionare
                                If SIDTipoSoluzione1 = SIDTipoSoluzione1DaSelezionare Then
                                    ' Records the position this item will have in the combo, which
                                    ' equals the number of items added before it. Example: rows A
                                    ' (authorized), B (unauthorized, hidden), C (authorized) with
                                    ' target C give items A, C and IndexPosizionale 1.
                                    IndexPosizionale = NumeroElementiStampati
                                End If
                                NumeroElementiStampati += 1 'lo incremento solo quando ne carico uno nella combo
                            Else
                                'if mostrainonautorizzati e (mostrainonautorizzati e soloinonautorizztinecessarinecessari) ----------------------------------
                                If (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False) Or (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True And SIDTipoSoluzione1 = SIDTipoSoluzione1DaSelezionare) Then
                                    ' An unauthorized row is listed when unauthorized rows are
                                    ' shown in full, or when only the necessary ones are shown and
                                    ' this row is the one to preselect. Example: show=True,
                                    ' onlyNecessary=True, target X unauthorized: X is listed with
                                    ' the forbidden icon so the existing choice stays visible,
                                    ' while other unauthorized rows are skipped.
                                    SwPrimoElementoTrovato = True
                                    OggettoTipoSoluzione1 = New OggettoTipoSoluzione(SIDTipoSoluzione1, GUID_NULLO, GUID_NULLO, DescrizioneTipoSoluzione1, "", "", NoteTipoSoluzione1, "", "")
                                    imgCntrItem1 = New ImageControlItem

                                    imgCntrItem1.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1_VIETATO))
                                    ' The item remains selectable; only the icon and the lowercase
                                    ' "not authorized" suffix mark it.
                                    imgCntrItem1.Text = DescrizioneTipoSoluzione1 & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                    imgCntrItem1.Tag = OggettoTipoSoluzione1
                                    ImageComboBoxTipiSoluzione1.AddItem(imgCntrItem1)
                                    'individuo il tipo soluzione da preselezionare
                                    If SIDTipoSoluzione1 = SIDTipoSoluzione1DaSelezionare Then
                                        IndexPosizionale = NumeroElementiStampati
                                    End If
                                    NumeroElementiStampati += 1 'lo incremento solo quando ne carico uno nella combo
                                End If
                            End If
                        Loop 'next elemento
                    End If
                    .Close()
                End With
            Else
                'carico un elemento provvisorio per comunicare l'errore nella combo e lo seleziono
                imgCntrItem1 = New ImageControlItem
                ' On a query failure, a placeholder with the forbidden icon, the denied-access
                ' text and no Tag is added and selected. Because its Tag is Nothing,
                ' SIDTipoSoluzione1Selezionato reads GUID_NULLO for it. CaricaControlli_Livello1
                ' still sees a selected item, however, and goes on to query level 2.
                imgCntrItem1.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE1_VIETATO))
                imgCntrItem1.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiSoluzione1.AddItem(imgCntrItem1)
                ImageComboBoxTipiSoluzione1.SelectedIndex = 0
            End If
            Sqlcn.Close()
        End If
        If SwErrore = True Then
            If SwMostraMessaggiErrore_inherited = True Then
                ' SwErrore is True here from either the failed open or the failed query. The
                ' message box is the only report, and it is suppressed when the control was
                ' configured not to show errors.
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else 'if sierror
            If SwPrimoElementoTrovato = True Then
                'gestione per carico eventuale elemento in position 1 del controllo ###########
                If IndexPosizionale > -1 Then
                    ' Preselection rule: the target if it was listed; otherwise nothing when empty
                    ' combos are allowed, or else the first item. Example: target absent, list [B,
                    ' C]: with SwConsentiComboBoxVuoti True the selection is -1, with False it is
                    ' B.
                    Me.ImageComboBoxTipiSoluzione1.SelectedIndex = IndexPosizionale
                Else
                    'preleziono eventuale primo elemento ############
                    If SwConsentiComboBoxVuoti_inherited = True Then
                        'non seleziono nessun elemento
                        ImageComboBoxTipiSoluzione1.SelectedIndex = -1
                    Else
                        'posiziono in prima posizione
                        Me.ImageComboBoxTipiSoluzione1.SelectedIndex = 0
                    End If
                End If
            Else
                'poichè qui siamo in caricamento segnalo se violazione solo per combinazioni di tipi di problema/soluzione 
                If (SIDTipoProblema1_inherited <> GUID_NULLO) Then
                    ' Reached when no row was added. With a problem type, the warning is shown
                    ' only while SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited is
                    ' still False. The level-2 and level-3 loaders share that flag, so only the
                    ' first empty level warns. Without a problem type every row is authorized, so
                    ' an empty list just means the organization has no level-1 types, and no
                    ' warning is given.
                    If SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = False Then
                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                        If SwMostraMessaggiErrore_inherited = True Then
                            ' The text depends on the authorization mode, and any other mode shows
                            ' nothing, although the shared flag has already been set.
                            Select Case Me.TipoAutorizzazioneTipoSoluzione_internal
                                Case TipoAutorizzazioneTipoSoluzione.CHIUSURA
                                    MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_primo_livello_utilizzabili_per_la_chiusura_del_ticket, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Case TipoAutorizzazioneTipoSoluzione.DISAPPROVAZIONE
                                    MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_primo_livello_utilizzabili_per_la_disapprovazione_del_ticket, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Case Else
                                    'non mostro nulla, poichè si tratta di un errore nella programmazione, in quanto qui sto solo caricando controlli non ancora autorizzati
                            End Select
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    '******************************************************************************************************************************************
    Private Sub CaricaImageComboBoxTipiSoluzione2(ByVal SIDTipoSoluzione1DaSelezionare As System.Guid, ByVal SIDTipoSoluzione2DaSelezionare As System.Guid)
        ' Fills combo 2 with the level-2 types whose parent is SIDTipoSoluzione1DaSelezionare, and
        ' preselects SIDTipoSoluzione2DaSelezionare when it is listed. The filtering of
        ' unauthorized rows, the error placeholder, the preselection rule and the shared one-time
        ' warning work as for level 1.
        Dim Sqlcn As SqlConnection
        Dim SqlCmd As SqlCommand
        Dim SQLDR As SqlDataReader = Nothing
        Dim SQLString As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDTipoSoluzione2 As System.Guid
        Dim DescrizioneTipoSoluzione2 As String = ""
        Dim NoteTipoSoluzione2 As String = ""
        Dim OggettoTipoSoluzione2 As OggettoTipoSoluzione
        Dim imgCntrItem2 As ImageControlItem
        Dim SwTipoSoluzione2DaAggiungere As Boolean
        Dim IndexPosizionale As Integer = -1
        Dim NumeroElementiStampati As Integer = 0
        Dim SwPrimoElementoTrovato As Boolean = False
        Dim i As Integer

        ' Each level opens its own connection, so a reload of levels 1 to 3 opens and closes three
        ' connections in sequence.
        Sqlcn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Sqlcn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try
        If SwErrore = False Then
            'Carico ImageComboTipoSoluzione2 a seconda di ciò che c'è nella ImageComboTipoSoluzione1.

            Call ImageComboBoxTipiSoluzione2.Clear()
            Me.ImageComboBoxTipiSoluzione2.Enabled = True
            SQLString = "Select SIDTipoSoluzione2, DescrizioneTipoSoluzione2, NoteTipoSoluzione2,"
            'if problema non nothing ##########################################
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                ' Here the authorization function receives the row's own level-1 and level-2
                ' identifiers, with @GUIDNullo only in the level-3 slot.
                Select Case Me.TipoAutorizzazioneTipoSoluzione_internal
                    Case TipoAutorizzazioneTipoSoluzione.CHIUSURA
                        SQLString = SQLString & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura(@SIDOrganizzazione,"
                    Case TipoAutorizzazioneTipoSoluzione.DISAPPROVAZIONE
                        SQLString = SQLString & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"
                End Select
                SQLString = SQLString & "         @SIDTipoProblema1,"
                SQLString = SQLString & "         @SIDTipoProblema2,"
                SQLString = SQLString & "         @SIDTipoProblema3,"
                SQLString = SQLString & "         SIDTipoSoluzione1,"
                SQLString = SQLString & "         SIDTipoSoluzione2,"
                SQLString = SQLString & "         @GUIDNullo)"
            Else
                SQLString = SQLString & "   cast(1 as bit)"
            End If
            SQLString = SQLString & " from TipiSoluzione2"
            SQLString = SQLString & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Restricting to the chosen parent is what makes this list depend on combo 1; the
            ' parent is bound through the @SIDTipoSoluzione1 parameter below.
            SQLString = SQLString & "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
            SQLString = SQLString & "  order by DescrizioneTipoSoluzione2"
            SwErrore = False
            SqlCmd = New SqlCommand(SQLString, Sqlcn)
            SqlCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            SqlCmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_inherited)
            SqlCmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_inherited)
            SqlCmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3_inherited)
            SqlCmd.Parameters.AddWithValue("@GUIDNullo", GUID_NULLO)
            ' This is the one parameter the level-1 query lacks; it binds the parent filter to the
            ' value received from the caller.
            SqlCmd.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1DaSelezionare)
            Try
                SQLDR = SqlCmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            If SwErrore = False Then 'eseguo codice di caricamento della combo solo se c'è stato un esito positivo da parte della query in lettura
                With SQLDR
                    If .HasRows Then
                        Do While .Read
                            'carico dati dalla lettura precedente
                            i = 0
                            SIDTipoSoluzione2 = .GetGuid(i)
                            i += 1
                            DescrizioneTipoSoluzione2 = .GetString(i).Trim
                            i += 1
                            NoteTipoSoluzione2 = .GetString(i).Trim
                            i += 1
                            'carico oggetto e lo aggiungo nella combobox
                            SwTipoSoluzione2DaAggiungere = .GetBoolean(i)
                            If SwTipoSoluzione2DaAggiungere = True Then
                                SwPrimoElementoTrovato = True
                                'carico oggetto e lo aggiungo nella combobox
                                OggettoTipoSoluzione2 = New OggettoTipoSoluzione(SIDTipoSoluzione1DaSelezionare, SIDTipoSoluzione2, GUID_NULLO, "", DescrizioneTipoSoluzione2, "", "", NoteTipoSoluzione2, "")
                                ' The Tag carries both the parent level-1 identifier and this
                                ' level-2 identifier, with the description and notes in the second
                                ' slots, so a level-2 entry alone tells which branch it belongs
                                ' to.
                                imgCntrItem2 = New ImageControlItem
                                imgCntrItem2.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2)
                                imgCntrItem2.Text = DescrizioneTipoSoluzione2
                                imgCntrItem2.Tag = OggettoTipoSoluzione2
                                ImageComboBoxTipiSoluzione2.AddItem(imgCntrItem2)
                                'individuo il tipo soluzione da preselezionare
                                If SIDTipoSoluzione2 = SIDTipoSoluzione2DaSelezionare Then
                                    IndexPosizionale = NumeroElementiStampati
                                End If

                                NumeroElementiStampati += 1 'lo incremento solo quando ne carico uno nella combo
                            Else
                                'if mostrainonautorizzati e (mostrainonautorizzati e soloinonautoriztinecessarinecessari) ----------------------------------
                                If (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False) Or (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True And SIDTipoSoluzione2 = SIDTipoSoluzione2DaSelezionare) Then
                                    ' Same visibility rule for unauthorized rows as at level 1,
                                    ' compared here against the level-2 target.
                                    SwPrimoElementoTrovato = True
                                    OggettoTipoSoluzione2 = New OggettoTipoSoluzione(SIDTipoSoluzione1DaSelezionare, SIDTipoSoluzione2, GUID_NULLO, "", DescrizioneTipoSoluzione2, "", "", NoteTipoSoluzione2, "")
                                    imgCntrItem2 = New ImageControlItem

                                    imgCntrItem2.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2_VIETATO)
                                    imgCntrItem2.Text = DescrizioneTipoSoluzione2 & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                    imgCntrItem2.Tag = OggettoTipoSoluzione2
                                    ImageComboBoxTipiSoluzione2.AddItem(imgCntrItem2)
                                    'individuo il tipo soluzione da preselezionare
                                    If SIDTipoSoluzione2 = SIDTipoSoluzione2DaSelezionare Then
                                        IndexPosizionale = NumeroElementiStampati
                                    End If

                                    NumeroElementiStampati += 1 'lo incremento solo quando ne carico uno nella combo
                                End If
                            End If
                        Loop 'next elemento
                    End If
                    .Close()
                End With
            Else
                'carico un elemento provvisorio per comunicare l'errore nella combo
                imgCntrItem2 = New ImageControlItem
                ' The placeholder has no Tag, so SIDTipoSoluzione2Selezionato returns GUID_NULLO
                ' for it, while level 3 is still queried because combo 2 now has a selected item.
                imgCntrItem2.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE2_VIETATO))
                imgCntrItem2.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiSoluzione2.AddItem(imgCntrItem2)
                ImageComboBoxTipiSoluzione2.SelectedIndex = 0
            End If
            Sqlcn.Close()
        End If
        If SwErrore = True Then
            If SwMostraMessaggiErrore_inherited = True Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else 'if sierror
            If SwPrimoElementoTrovato = True Then
                'gestione per carico eventuale elemento in position 1 del controllo ###########
                If IndexPosizionale > -1 Then
                    Me.ImageComboBoxTipiSoluzione2.SelectedIndex = IndexPosizionale
                Else
                    'preleziono eventuale primo elemento ############
                    If SwConsentiComboBoxVuoti_inherited = True Then
                        'non seleziono nessun elemento
                        ImageComboBoxTipiSoluzione2.SelectedIndex = -1
                    Else
                        'posiziono in prima posizione
                        Me.ImageComboBoxTipiSoluzione2.SelectedIndex = 0
                    End If
                End If
            Else
                'poichè qui siamo in caricamento segnalo se violazione solo per combinazioni di tipi di problema/soluzione 
                If (SIDTipoProblema1_inherited <> GUID_NULLO) Then
                    ' If an upper level already raised this shared flag, a level 2 with no usable
                    ' types stays silent.
                    If SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = False Then
                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                        If SwMostraMessaggiErrore_inherited = True Then
                            Select Case Me.TipoAutorizzazioneTipoSoluzione_internal
                                Case TipoAutorizzazioneTipoSoluzione.CHIUSURA
                                    MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_secondo_livello_utilizzabili_per_la_chiusura_del_ticket, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Case TipoAutorizzazioneTipoSoluzione.DISAPPROVAZIONE
                                    MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_secondo_livello_utilizzabili_per_la_disapprovazione_del_ticket, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Case Else
                                    'non mostro nulla, poichè si tratta di un errore nella programmazione, in quanto qui sto solo caricando controlli non ancora autorizzati
                            End Select
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    '******************************************************************************************************************************************
    Private Sub CaricaImageComboBoxTipiSoluzione3(ByVal SIDTipoSoluzione1DaSelezionare As System.Guid, ByVal SIDTipoSoluzione2DaSelezionare As System.Guid, ByVal SIDTipoSoluzione3DaSelezionare As System.Guid)
        ' Fills combo 3 with the level-3 types under the chosen level-1 and level-2 parents, and
        ' preselects SIDTipoSoluzione3DaSelezionare. The authorization function gets all three
        ' identifiers of the row, so no @GUIDNullo parameter is bound.
        Dim Sqlcn As SqlConnection
        Dim SqlCmd As SqlCommand
        Dim SQLDR As SqlDataReader = Nothing
        Dim SQLString As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDTipoSoluzione3 As System.Guid
        Dim DescrizioneTipoSoluzione3 As String = ""
        Dim NoteTipoSoluzione3 As String = ""
        Dim OggettoTipoSoluzione3 As OggettoTipoSoluzione
        Dim imgCntrItem3 As ImageControlItem
        Dim SwTipoSoluzione3DaAggiungere As Boolean
        Dim IndexPosizionale As Integer = -1
        Dim NumeroElementiStampati As Integer = 0
        Dim SwPrimoElementoTrovato As Boolean = False
        Dim i As Integer


        Sqlcn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Sqlcn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try
        If SwErrore = False Then
            'Carico ImageComboTipoSoluzione3 a seconda di ciò che c'è nella ImageComboTipoSoluzione2.

            Call ImageComboBoxTipiSoluzione3.Clear()
            Me.ImageComboBoxTipiSoluzione3.Enabled = True
            SQLString = "Select SIDTipoSoluzione3, DescrizioneTipoSoluzione3, NoteTipoSoluzione3,"
            'if problema non nothing ##########################################
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                Select Case Me.TipoAutorizzazioneTipoSoluzione_internal
                    Case TipoAutorizzazioneTipoSoluzione.CHIUSURA
                        SQLString = SQLString & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura(@SIDOrganizzazione,"
                    Case TipoAutorizzazioneTipoSoluzione.DISAPPROVAZIONE
                        SQLString = SQLString & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"
                End Select
                SQLString = SQLString & "         @SIDTipoProblema1,"
                SQLString = SQLString & "         @SIDTipoProblema2,"
                SQLString = SQLString & "         @SIDTipoProblema3,"
                SQLString = SQLString & "         SIDTipoSoluzione1,"
                SQLString = SQLString & "         SIDTipoSoluzione2,"
                SQLString = SQLString & "         SIDTipoSoluzione3)"
            Else
                SQLString = SQLString & "   cast(1 as bit)"
            End If

            SQLString = SQLString & " from TipiSoluzione3"
            SQLString = SQLString & " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLString = SQLString & "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
            ' Both parent filters are needed because a level-3 type belongs to one level-1 and
            ' level-2 branch. The Tag built below stores the two parents plus this identifier,
            ' with description and notes in the third slots.
            SQLString = SQLString & "   and SIDTipoSoluzione2 = @SIDTipoSoluzione2"
            SQLString = SQLString & "  order by DescrizioneTipoSoluzione3"
            SwErrore = False
            SqlCmd = New SqlCommand(SQLString, Sqlcn)
            SqlCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            SqlCmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_inherited)
            SqlCmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_inherited)
            SqlCmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3_inherited)
            SqlCmd.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1DaSelezionare)
            SqlCmd.Parameters.AddWithValue("@SIDTipoSoluzione2", SIDTipoSoluzione2DaSelezionare)
            Try
                SQLDR = SqlCmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            If SwErrore = False Then 'eseguo codice di caricamento della combo solo se c'è stato un esito positivo da parte della query in lettura
                With SQLDR
                    If .HasRows Then
                        Do While .Read
                            'carico dati dalla lettura precedente
                            i = 0
                            SIDTipoSoluzione3 = .GetGuid(i)
                            i += 1
                            DescrizioneTipoSoluzione3 = .GetString(i).Trim
                            i += 1
                            NoteTipoSoluzione3 = .GetString(i).Trim
                            i += 1
                            'carico oggetto e lo aggiungo nella combobox
                            SwTipoSoluzione3DaAggiungere = .GetBoolean(i)
                            If SwTipoSoluzione3DaAggiungere = True Then
                                SwPrimoElementoTrovato = True
                                'carico oggetto e lo aggiungo nella combobox
                                OggettoTipoSoluzione3 = New OggettoTipoSoluzione(SIDTipoSoluzione1DaSelezionare, SIDTipoSoluzione2DaSelezionare, SIDTipoSoluzione3, "", "", DescrizioneTipoSoluzione3, "", "", NoteTipoSoluzione3)
                                imgCntrItem3 = New ImageControlItem
                                imgCntrItem3.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3)
                                imgCntrItem3.Text = DescrizioneTipoSoluzione3
                                imgCntrItem3.Tag = OggettoTipoSoluzione3
                                ImageComboBoxTipiSoluzione3.AddItem(imgCntrItem3)
                                'individuo il tipo soluzione da preselezionare
                                If SIDTipoSoluzione3 = SIDTipoSoluzione3DaSelezionare Then
                                    IndexPosizionale = NumeroElementiStampati
                                End If

                                NumeroElementiStampati += 1 'lo incremento solo quando ne carico uno nella combo
                            Else
                                'if mostrainonautorizzati e (mostrainonautorizzati e soloinonautoriztinecessarinecessari) ----------------------------------
                                If (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = False) Or (SwMostraElementiNonAutorizzati_inherited = True And SwMostraSoloElementiNonAutorizzatiNecessari_inherited = True And SIDTipoSoluzione3 = SIDTipoSoluzione3DaSelezionare) Then
                                    SwPrimoElementoTrovato = True
                                    OggettoTipoSoluzione3 = New OggettoTipoSoluzione(SIDTipoSoluzione1DaSelezionare, SIDTipoSoluzione2DaSelezionare, SIDTipoSoluzione3, "", "", DescrizioneTipoSoluzione3, "", "", NoteTipoSoluzione3)
                                    imgCntrItem3 = New ImageControlItem

                                    imgCntrItem3.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3_VIETATO)
                                    imgCntrItem3.Text = DescrizioneTipoSoluzione3 & " (" & My.Resources.NON_AUTORIZZATO.ToLower & ")"
                                    imgCntrItem3.Tag = OggettoTipoSoluzione3
                                    ImageComboBoxTipiSoluzione3.AddItem(imgCntrItem3)
                                    'individuo il tipo soluzione da preselezionare
                                    If SIDTipoSoluzione3 = SIDTipoSoluzione3DaSelezionare Then
                                        IndexPosizionale = NumeroElementiStampati
                                    End If

                                    NumeroElementiStampati += 1 'lo incremento solo quando ne carico uno nella combo
                                End If
                            End If
                        Loop 'next elemento
                    End If
                    .Close()
                End With
            Else
                'carico un elemento provvisorio per comunicare l'errore nella combo
                imgCntrItem3 = New ImageControlItem
                ' A query failure leaves a selected placeholder without Tag; since this is the
                ' last level, nothing cascades from it.
                imgCntrItem3.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_TIPO_SOLUZIONE3_VIETATO))
                imgCntrItem3.Text = My.Resources.ACCESSO_NEGATO
                ImageComboBoxTipiSoluzione3.AddItem(imgCntrItem3)
                ImageComboBoxTipiSoluzione3.SelectedIndex = 0
            End If
            Sqlcn.Close()
        End If
        If SwErrore = True Then
            If SwMostraMessaggiErrore_inherited = True Then
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        Else 'if sierror
            If SwPrimoElementoTrovato = True Then
                'gestione per carico eventuale elemento in position 1 del controllo ###########
                If IndexPosizionale > -1 Then
                    Me.ImageComboBoxTipiSoluzione3.SelectedIndex = IndexPosizionale
                Else
                    'preleziono eventuale primo elemento ############
                    If SwConsentiComboBoxVuoti_inherited = True Then
                        'non seleziono nessun elemento
                        ImageComboBoxTipiSoluzione3.SelectedIndex = -1
                    Else
                        'posiziono in prima posizione
                        Me.ImageComboBoxTipiSoluzione3.SelectedIndex = 0
                    End If
                End If
            Else
                'poichè qui siamo in caricamento segnalo se violazione solo per combinazioni di tipi di problema/soluzione 
                If (SIDTipoProblema1_inherited <> GUID_NULLO) Then
                    ' Same shared one-time warning flag as at the upper levels.
                    If SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = False Then
                        SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited = True
                        If SwMostraMessaggiErrore_inherited = True Then
                            Select Case Me.TipoAutorizzazioneTipoSoluzione_internal
                                Case TipoAutorizzazioneTipoSoluzione.CHIUSURA
                                    MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_terzo_livello_utilizzabili_per_la_chiusura_del_ticket, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Case TipoAutorizzazioneTipoSoluzione.DISAPPROVAZIONE
                                    MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_terzo_livello_utilizzabili_per_la_disapprovazione_del_ticket, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Case Else
                                    'non mostro nulla, poichè si tratta di un errore nella programmazione, in quanto qui sto solo caricando controlli non ancora autorizzati
                            End Select
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    '******************************************************************************************************************************************
    Private Sub CaricaDatiChiamata()
        ' Reads the problem types and the solution types stored for the call identified by
        ' organization, call type, year and number. It tries the call history table first. Only if
        ' that query throws does it try the view of tickets assigned to the user's groups, then
        ' the view of tickets assigned to the user; an empty result triggers no fallback. No
        ' message is shown for any failure, and if nothing is read the six fields keep their
        ' previous values.
        Dim SQLString_Caricamento_Chiamata As String = ""
        Dim SQLString_Autorizzati_AssegnatiAiMieiGruppi As String = ""
        Dim SQLString_Autorizzati_AssegnatiAMe As String = ""
        Dim i As Integer
        Dim Sqlcn As SqlConnection
        Dim SqlCmd As SqlCommand
        Dim SQLDR As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""

        '-------------------------------------------------------------------------------------------------
        'carico i dati sui tipi di problema e soluzione con cui è stata chiusa o disapprovata la chiusura
        'originaria della chiamata

        'carico i dati dal loro standpoint normale
        Sqlcn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Sqlcn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try
        If SwErrore = False Then
            'preparo la query che va eseguita solo se l'utente corrente rientra tra quelli che
            'sono assegnati alla chiamata
            SQLString_Caricamento_Chiamata = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            ' All three queries return the same six columns in the same order, so the single
            ' reading block below serves whichever one succeeded.
            SQLString_Caricamento_Chiamata = SQLString_Caricamento_Chiamata & "   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3"
            SQLString_Caricamento_Chiamata = SQLString_Caricamento_Chiamata & " from StoricoChiamate"
            SQLString_Caricamento_Chiamata = SQLString_Caricamento_Chiamata & " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLString_Caricamento_Chiamata = SQLString_Caricamento_Chiamata & "   and SIDTipoChiamata = @SIDTipoChiamata"
            SQLString_Caricamento_Chiamata = SQLString_Caricamento_Chiamata & "   and AnnoRiferimento = @AnnoRiferimento"
            SQLString_Caricamento_Chiamata = SQLString_Caricamento_Chiamata & "   and NumeroChiamata = @NumeroChiamata"

            SQLString_Autorizzati_AssegnatiAiMieiGruppi = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            SQLString_Autorizzati_AssegnatiAiMieiGruppi = SQLString_Autorizzati_AssegnatiAiMieiGruppi & "   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3"
            SQLString_Autorizzati_AssegnatiAiMieiGruppi = SQLString_Autorizzati_AssegnatiAiMieiGruppi & " from VWListOfTicketsAssignedToMyGroups"
            SQLString_Autorizzati_AssegnatiAiMieiGruppi = SQLString_Autorizzati_AssegnatiAiMieiGruppi & " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLString_Autorizzati_AssegnatiAiMieiGruppi = SQLString_Autorizzati_AssegnatiAiMieiGruppi & "   and SIDTipoChiamata = @SIDTipoChiamata"
            SQLString_Autorizzati_AssegnatiAiMieiGruppi = SQLString_Autorizzati_AssegnatiAiMieiGruppi & "   and AnnoRiferimento = @AnnoRiferimento"
            SQLString_Autorizzati_AssegnatiAiMieiGruppi = SQLString_Autorizzati_AssegnatiAiMieiGruppi & "   and NumeroChiamata = @NumeroChiamata"

            SQLString_Autorizzati_AssegnatiAMe = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            SQLString_Autorizzati_AssegnatiAMe = SQLString_Autorizzati_AssegnatiAMe & "   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3"
            SQLString_Autorizzati_AssegnatiAMe = SQLString_Autorizzati_AssegnatiAMe & " from VWListOfTicketsAssignedToMe"
            SQLString_Autorizzati_AssegnatiAMe = SQLString_Autorizzati_AssegnatiAMe & " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLString_Autorizzati_AssegnatiAMe = SQLString_Autorizzati_AssegnatiAMe & "   and SIDTipoChiamata = @SIDTipoChiamata"
            SQLString_Autorizzati_AssegnatiAMe = SQLString_Autorizzati_AssegnatiAMe & "   and AnnoRiferimento = @AnnoRiferimento"
            SQLString_Autorizzati_AssegnatiAMe = SQLString_Autorizzati_AssegnatiAMe & "   and NumeroChiamata = @NumeroChiamata"

            SwErrore = False
            SqlCmd = New SqlCommand(SQLString_Caricamento_Chiamata, Sqlcn)
            SqlCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            SqlCmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_inherited)
            SqlCmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_inherited)
            SqlCmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_inherited)
            Try
                SQLDR = SqlCmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            ' The fallback depends only on an exception from ExecuteReader. The same open
            ' connection and the same four parameter values are reused with a new command.
            If SwErrore = True Then
                SwErrore = False
                SqlCmd = New SqlCommand(SQLString_Autorizzati_AssegnatiAiMieiGruppi, Sqlcn)
                SqlCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
                SqlCmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_inherited)
                SqlCmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_inherited)
                SqlCmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_inherited)
                Try
                    SQLDR = SqlCmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try
                ' Last alternative: if this one also throws, SwErrore stays True and the reading
                ' block is skipped.
                If SwErrore = True Then
                    SwErrore = False
                    SqlCmd = New SqlCommand(SQLString_Autorizzati_AssegnatiAMe, Sqlcn)
                    SqlCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
                    SqlCmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_inherited)
                    SqlCmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_inherited)
                    SqlCmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_inherited)
                    Try
                        SQLDR = SqlCmd.ExecuteReader()
                    Catch ex As Exception
                        SwErrore = True
                        MessaggioErrore = ex.Message
                    End Try
                End If
            End If
            ' The ordinal reads 0 to 5 match the select list: three problem identifiers, then the
            ' three solution identifiers that become the initial selections.
            If SwErrore = False Then 'eseguo codice di caricamento dei dati che andrà a riempire gli SIK solo se c'è stato un esito positivo da parte della query in lettura
                With SQLDR
                    If .HasRows Then
                        ' Only the first matching row is read, and any further rows are ignored.
                        Call .Read()
                        'dai risultati della query carico i controlli
                        i = 0
                        SIDTipoProblema1_inherited = .GetGuid(i)
                        i += 1
                        SIDTipoProblema2_inherited = .GetGuid(i)
                        i += 1
                        SIDTipoProblema3_inherited = .GetGuid(i)
                        i += 1
                        SIDTipoSoluzione1SelezionatoIniziale_internal = .GetGuid(i)
                        i += 1
                        SIDTipoSoluzione2SelezionatoIniziale_internal = .GetGuid(i)
                        i += 1
                        SIDTipoSoluzione3SelezionatoIniziale_internal = .GetGuid(i)
                    End If
                    .Close()
                End With
            End If
            Sqlcn.Close()
        End If
    End Sub

    '******************************************************************************************************************************************
    Private Sub OLD_CaricaDatiChiamata()
        Dim SQLString As String = ""
        Dim i As Integer
        Dim Sqlcn As SqlConnection
        Dim SqlCmd As SqlCommand
        Dim SQLDR As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""

        '-------------------------------------------------------------------------------------------------
        'carico i dati sui tipi di problema e soluzione con cui è stata chiusa o disapprovata la chiusura
        'originaria della chiamata
        'carico i dati
        Sqlcn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Sqlcn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try
        If SwErrore = False Then
            'preparo la query
            SQLString = "Select SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3,"
            SQLString = SQLString & "   SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3"
            SQLString = SQLString & " from StoricoChiamate"
            SQLString = SQLString & " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLString = SQLString & "   and SIDTipoChiamata = @SIDTipoChiamata"
            SQLString = SQLString & "   and AnnoRiferimento = @AnnoRiferimento"
            SQLString = SQLString & "   and NumeroChiamata = @NumeroChiamata"
            SwErrore = False
            SqlCmd = New SqlCommand(SQLString, Sqlcn)
            SqlCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            SqlCmd.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_inherited)
            SqlCmd.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_inherited)
            SqlCmd.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_inherited)
            Try
                SQLDR = SqlCmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            If SwErrore = False Then
                With SQLDR
                    If .HasRows Then
                        Call .Read()
                        'dai risultati della query carico i controlli
                        i = 0
                        SIDTipoProblema1_inherited = .GetGuid(i)
                        i += 1
                        SIDTipoProblema2_inherited = .GetGuid(i)
                        i += 1
                        SIDTipoProblema3_inherited = .GetGuid(i)
                        i += 1
                        SIDTipoSoluzione1SelezionatoIniziale_internal = .GetGuid(i)
                        i += 1
                        SIDTipoSoluzione2SelezionatoIniziale_internal = .GetGuid(i)
                        i += 1
                        SIDTipoSoluzione3SelezionatoIniziale_internal = .GetGuid(i)
                    End If
                    .Close()
                End With
            End If
            Sqlcn.Close()
        End If
    End Sub

    '******************************************************************************************************************************************
    '*** SALVATAGGIO E/O VERIFICA PRESENZA DATI OBBLIGATORI FUNZIONI
    Friend Overrides Sub ControllaValorizzazioneControllo()
    End Sub

    ''' <summary>
    ''' Sets the enabled state from the configuration. In ENABLED mode each combo is usable only
    ''' while it has a selected item, so a lower level that was emptied, or left at -1 because empty
    ''' combos are allowed, is disabled. Example: level 1 selected, level 2 listed without
    ''' selection, level 3 cleared: only combo 1 is enabled. READ_ONLY and DISABLED both disable all
    ''' three, and other values change nothing.
    ''' </summary>
    Friend Overrides Sub ControllaVisualizzazioneControllo()
        Select Case Me.TipoConfigurazioneControlloCorrente_inherited
            Case TipoConfigurazioneControllo.ENABLED
                If Me.ImageComboBoxTipiSoluzione1.SelectedItem IsNot Nothing Then Me.ImageComboBoxTipiSoluzione1.Enabled = True Else Me.ImageComboBoxTipiSoluzione1.Enabled = False
                If Me.ImageComboBoxTipiSoluzione2.SelectedItem IsNot Nothing Then Me.ImageComboBoxTipiSoluzione2.Enabled = True Else Me.ImageComboBoxTipiSoluzione2.Enabled = False
                If Me.ImageComboBoxTipiSoluzione3.SelectedItem IsNot Nothing Then Me.ImageComboBoxTipiSoluzione3.Enabled = True Else Me.ImageComboBoxTipiSoluzione3.Enabled = False
            Case TipoConfigurazioneControllo.READ_ONLY
                Me.ImageComboBoxTipiSoluzione1.Enabled = False
                Me.ImageComboBoxTipiSoluzione2.Enabled = False
                Me.ImageComboBoxTipiSoluzione3.Enabled = False
            Case TipoConfigurazioneControllo.DISABLED
                Me.ImageComboBoxTipiSoluzione1.Enabled = False
                Me.ImageComboBoxTipiSoluzione2.Enabled = False
                Me.ImageComboBoxTipiSoluzione3.Enabled = False
        End Select

    End Sub

    '*********************************************************************************************************************
    Private Function ControllaSIDTipoSoluzione1AutorizzatoPerNuovoTipoProblema(ByVal SwMostraMessaggi As Boolean) As Boolean
        ' Returns False only when the level-1 query ran and found no type authorized for the
        ' current problem types; the test is whether any row has the authorization bit, not
        ' whether the selected type does. A connection failure leaves the result True without any
        ' message. A query failure also returns True but shows its error. The "no usable types"
        ' warning appears only if SwMostraMessaggi is True and no earlier check latched
        ' SwStoppaMessaggiDiErroreSuccessivi_internal.
        Dim SwAutorizzazioneOK As Boolean = True
        Dim Sqlcn As SqlConnection
        Dim SqlCmd As SqlCommand
        Dim SQLDR As SqlDataReader = Nothing
        Dim SQLString As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDTipoSoluzione1 As System.Guid
        Dim DescrizioneTipoSoluzione1 As String
        Dim SWAutorizzatoPerTipoProblema As Boolean = False
        Dim i As Integer


        Sqlcn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Sqlcn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try
        If SwErrore = False Then
            'carico i dati per il primo livello, eliminando solo quelli squalificati dall'autorizzazione al tipo di problema, in quanto con charme copre anche gli inattivi
            'Carico ImageComboTipoSoluzione1 
            SQLString = "Select SIDTipoSoluzione1, DescrizioneTipoSoluzione1,"
            'if problema non nothing ##########################################
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                ' Uses the same authorization expression as the level-1 loader, so this check
                ' agrees with what the loader marks as authorized. With no problem type every row
                ' reads as authorized, and the check passes whenever the organization has any
                ' level-1 type.
                Select Case Me.TipoAutorizzazioneTipoSoluzione_internal
                    Case TipoAutorizzazioneTipoSoluzione.CHIUSURA
                        SQLString = SQLString & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura(@SIDOrganizzazione,"
                    Case TipoAutorizzazioneTipoSoluzione.DISAPPROVAZIONE
                        SQLString = SQLString & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"
                End Select
                SQLString = SQLString & "         @SIDTipoProblema1,"
                SQLString = SQLString & "         @SIDTipoProblema2,"
                SQLString = SQLString & "         @SIDTipoProblema3,"
                SQLString = SQLString & "         SIDTipoSoluzione1,"
                SQLString = SQLString & "         @GUIDNullo,"
                SQLString = SQLString & "         @GUIDNullo)"
            Else
                SQLString = SQLString & " cast(1 as bit)"
            End If
            SQLString = SQLString & " from TipiSoluzione1"
            SQLString = SQLString & " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLString = SQLString & " order by DescrizioneTipoSoluzione1"
            SwErrore = False
            SqlCmd = New SqlCommand(SQLString, Sqlcn)
            SqlCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            SqlCmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_inherited)
            SqlCmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_inherited)
            SqlCmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3_inherited)
            SqlCmd.Parameters.AddWithValue("@GUIDNullo", GUID_NULLO)
            Try
                SQLDR = SqlCmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            If SwErrore = False Then 'eseguo codice di caricamento della combo solo se c'è stato un esito positivo da parte della query in lettura
                With SQLDR
                    If .HasRows Then
                        Do While .Read
                            'carico dati dalla lettura precedente
                            i = 0
                            SIDTipoSoluzione1 = .GetGuid(i)
                            i += 1
                            DescrizioneTipoSoluzione1 = .GetString(i).Trim
                            i += 1
                            ' Only the existence of one authorized row matters; the loop keeps
                            ' reading the remaining rows without changing the result.
                            If .GetBoolean(i) = True Then
                                If SIDTipoSoluzione1 = SIDTipoSoluzione1Selezionato Then
                                    'controllo se il programma mi conferma che il tipo di problema di base (e quello che ho qua in SIDTipo1) sono autorizzati
                                    'per il tipo di soluzione precedentemente selezionato. Poichè se così è, non mi rimangio nulla e vado avanti, altrimenti
                                    'NON ha importanza se l'oggetto precedentemente selezionato è o meno autorizzato per il tipo di soluzione, perchè l'utente
                                    'lo dovrebbe scegliere indipendentemente dal fatto sia o meno autorizzato e lo assegno quindi di default se è tutto a posto.
                                End If
                                If SWAutorizzatoPerTipoProblema = False Then
                                    SWAutorizzatoPerTipoProblema = True
                                End If
                            End If
                        Loop 'next elemento
                    End If
                    .Close()
                End With
            Else
                ' On a query failure the message is shown even when SwMostraMessaggi is False.
                ' SwErrore stays True, so the warning block below is skipped and the function
                ' returns True.
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            Sqlcn.Close()
        End If

        'segnalazione
        If SwErrore = False AndAlso SWAutorizzatoPerTipoProblema = False Then
            ' The latch is set even when SwMostraMessaggi is False, so a silent check also
            ' suppresses the warning of every later check on this instance.
            SwAutorizzazioneOK = False 'resetto a false in modo tale da poter essere obbligato ad avvisare
            If SwStoppaMessaggiDiErroreSuccessivi_internal = False Then
                If SwMostraMessaggi = True Then
                    MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_primo_livello_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
                SwStoppaMessaggiDiErroreSuccessivi_internal = True
            End If
        End If

        Return SwAutorizzazioneOK
    End Function

    '*********************************************************************************************************************
    Private Function ControllaSIDTipoSoluzione2AutorizzatoPerNuovoTipoProblema(ByVal SwMostraMessaggi As Boolean) As Boolean
        ' Same test for level 2, restricted to the children of SIDTipoSoluzione1Selezionato. The
        ' query selects the parent identifier as an extra first column, so the authorization bit
        ' sits at ordinal 3 here.
        Dim SwAutorizzazioneOK As Boolean = True
        Dim Sqlcn As SqlConnection
        Dim SqlCmd As SqlCommand
        Dim SQLDR As SqlDataReader = Nothing
        Dim SQLString As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDTipoSoluzione2 As System.Guid
        Dim DescrizioneTipoSoluzione2 As String
        Dim SWAutorizzatoPerTipoProblema As Boolean = False
        Dim i As Integer


        Sqlcn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Sqlcn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try
        If SwErrore = False Then
            'carico i dati per il primo livello, eliminando solo quelli squalificati dall'autorizzazione al tipo di problema, in quanto con charme copre anche gli inattivi
            'Carico ImageComboTipoSoluzione2 
            SQLString = "Select SIDTipoSoluzione1, SIDTipoSoluzione2, DescrizioneTipoSoluzione2,"
            'if problema non nothing ##########################################
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                Select Case Me.TipoAutorizzazioneTipoSoluzione_internal
                    Case TipoAutorizzazioneTipoSoluzione.CHIUSURA
                        SQLString = SQLString & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoChiusura(@SIDOrganizzazione,"
                    Case TipoAutorizzazioneTipoSoluzione.DISAPPROVAZIONE
                        SQLString = SQLString & "   dbo.FNTipoProblemaTipoSoluzioneAutorizzatoDisapprovazione(@SIDOrganizzazione,"
                End Select
                SQLString = SQLString & "         @SIDTipoProblema1,"
                SQLString = SQLString & "         @SIDTipoProblema2,"
                SQLString = SQLString & "         @SIDTipoProblema3,"
                SQLString = SQLString & "         SIDTipoSoluzione1,"
                SQLString = SQLString & "         SIDTipoSoluzione2,"
                SQLString = SQLString & "         @GUIDNullo)"
            Else
                SQLString = SQLString & " cast(1 as bit)"
            End If
            SQLString = SQLString & " from TipiSoluzione2"
            SQLString = SQLString & " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLString = SQLString & "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
            SQLString = SQLString & " order by DescrizioneTipoSoluzione2"
            SwErrore = False
            SqlCmd = New SqlCommand(SQLString, Sqlcn)
            SqlCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            SqlCmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_inherited)
            SqlCmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_inherited)
            SqlCmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3_inherited)
            SqlCmd.Parameters.AddWithValue("@GUIDNullo", GUID_NULLO)
            ' During ModificaTipoProblemaInChiamataCorrente the never-rendered flag is already
            ' True, so this binds the initial level-1 identifier rather than the item shown in
            ' combo 1.
            SqlCmd.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1Selezionato)
            Try
                SQLDR = SqlCmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            If SwErrore = False Then 'eseguo codice di caricamento della combo solo se c'è stato un esito positivo da parte della query in lettura
                With SQLDR
                    If .HasRows Then
                        Do While .Read
                            'carico dati dalla lettura precedente
                            i = 0
                            ' Column 0 is the parent identifier already fixed by the filter;
                            ' reading it keeps the index in step with the select list.
                            Call .GetGuid(i) 'carico ma scarto perchè lo ho già nei selezionati dal tipo soluzione precedente
                            i += 1
                            SIDTipoSoluzione2 = .GetGuid(i)
                            i += 1
                            DescrizioneTipoSoluzione2 = .GetString(i).Trim
                            i += 1
                            If .GetBoolean(i) = True Then
                                If SIDTipoSoluzione2 = SIDTipoSoluzione2Selezionato Then
                                    'controllo se il programma mi conferma che il tipo di problema di base (e quello che ho qua in SIDTipo2) sono autorizzati
                                    'per il tipo di soluzione precedentemente selezionato. Poichè se così è, non mi rimangio nulla e vado avanti, altrimenti
                                    'NON ha importanza se l'oggetto precedentemente selezionato è o meno autorizzato per il tipo di soluzione, perchè l'utente
                                    'lo dovrebbe scegliere indipendentemente dal fatto sia o meno autorizzato e lo assegno quindi di default se è tutto a posto.
                                End If
                                If SWAutorizzatoPerTipoProblema = False Then
                                    SWAutorizzatoPerTipoProblema = True
                                End If
                            End If
                        Loop 'next elemento
                    End If
                    .Close()
                End With
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            Sqlcn.Close()
        End If

        'segnalazione
        If SwErrore = False AndAlso SWAutorizzatoPerTipoProblema = False Then
            SwAutorizzazioneOK = False 'resetto a false in modo tale da poter essere obbligato ad avvisare
            If SwStoppaMessaggiDiErroreSuccessivi_internal = False Then
                If SwMostraMessaggi = True Then
                    MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_secondo_livello_utilizzabili, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
                SwStoppaMessaggiDiErroreSuccessivi_internal = True
            End If
        End If

        Return SwAutorizzazioneOK
    End Function

    '*********************************************************************************************************************
    Private Function ControllaSIDTipoSoluzione3AutorizzatoPerNuovoTipoProblema(ByVal SwMostraMessaggi As Boolean) As Boolean
        ' Level-3 test under the selected level-1 and level-2 parents. Unlike the loaders, it
        ' always calls dbo.FNTipoProblemaTipoSoluzione3Autorizzato whatever the authorization
        ' mode. It also leaves out the type whose identifier equals GUID_SISTEMA, so that type
        ' alone cannot make the level pass. The warning text still follows the authorization mode.
        Dim SwAutorizzazioneOK As Boolean = True
        Dim Sqlcn As SqlConnection
        Dim SqlCmd As SqlCommand
        Dim SQLDR As SqlDataReader = Nothing
        Dim SQLString As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDTipoSoluzione3 As System.Guid
        Dim DescrizioneTipoSoluzione3 As String
        Dim SWAutorizzatoPerTipoProblema As Boolean = False
        Dim i As Integer


        Sqlcn = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Sqlcn.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try
        If SwErrore = False Then
            'carico i dati per il primo livello, eliminando solo quelli squalificati dall'autorizzazione al tipo di problema, in quanto con charme copre anche gli inattivi
            'Carico ImageComboTipoSoluzione3 
            SQLString = "Select SIDTipoSoluzione3, DescrizioneTipoSoluzione3,"
            'if problema non nothing ##########################################
            If SIDTipoProblema1_inherited <> GUID_NULLO Then
                SQLString = SQLString & "   dbo.FNTipoProblemaTipoSoluzione3Autorizzato(@SIDOrganizzazione,"
                SQLString = SQLString & "         @SIDTipoProblema1,"
                SQLString = SQLString & "         @SIDTipoProblema2,"
                SQLString = SQLString & "         @SIDTipoProblema3,"
                SQLString = SQLString & "         SIDTipoSoluzione1,"
                SQLString = SQLString & "         SIDTipoSoluzione2,"
                SQLString = SQLString & "         SIDTipoSoluzione3)"
            Else
                SQLString = SQLString & " cast(1 as bit)"
            End If
            SQLString = SQLString & " from TipiSoluzione3"
            SQLString = SQLString & " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLString = SQLString & "   and SIDTipoSoluzione1 = @SIDTipoSoluzione1"
            SQLString = SQLString & "   and SIDTipoSoluzione2 = @SIDTipoSoluzione2"
            SQLString = SQLString & "   and SIDTipoSoluzione3 <> @GUIDSistema"
            SQLString = SQLString & " order by DescrizioneTipoSoluzione3"
            SwErrore = False
            SqlCmd = New SqlCommand(SQLString, Sqlcn)
            SqlCmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            SqlCmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_inherited)
            SqlCmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_inherited)
            SqlCmd.Parameters.AddWithValue("@SIDTipoProblema3", SIDTipoProblema3_inherited)
            SqlCmd.Parameters.AddWithValue("@SIDTipoSoluzione1", SIDTipoSoluzione1Selezionato)
            SqlCmd.Parameters.AddWithValue("@SIDTipoSoluzione2", SIDTipoSoluzione2Selezionato)
            SqlCmd.Parameters.AddWithValue("@GUIDSistema", GUID_SISTEMA)
            Try
                SQLDR = SqlCmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try
            If SwErrore = False Then 'eseguo codice di caricamento della combo solo se c'è stato un esito positivo da parte della query in lettura
                With SQLDR
                    If .HasRows Then
                        Do While .Read
                            'carico dati dalla lettura precedente
                            i = 0
                            SIDTipoSoluzione3 = .GetGuid(i)
                            i += 1
                            DescrizioneTipoSoluzione3 = .GetString(i).Trim
                            i += 1
                            If .GetBoolean(i) = True Then
                                If SIDTipoSoluzione3 = SIDTipoSoluzione3Selezionato Then
                                    'controllo se il programma mi conferma che il tipo di problema di base (e quello che ho qua in SIDTipo3) sono autorizzati
                                    'per il tipo di soluzione precedentemente selezionato. Poichè se così è, non mi rimangio nulla e vado avanti, altrimenti
                                    'NON ha importanza se l'oggetto precedentemente selezionato è o meno autorizzato per il tipo di soluzione, perchè l'utente
                                    'lo dovrebbe scegliere indipendentemente dal fatto sia o meno autorizzato e lo assegno quindi di default se è tutto a posto.
                                End If
                                If SWAutorizzatoPerTipoProblema = False Then
                                    SWAutorizzatoPerTipoProblema = True
                                End If
                            End If
                        Loop 'next elemento
                    End If
                    .Close()
                End With
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            Sqlcn.Close()
        End If

        'segnalazione
        If SwErrore = False AndAlso SWAutorizzatoPerTipoProblema = False Then
            SwAutorizzazioneOK = False 'resetto a false in modo tale da poter essere obbligato ad avvisare
            If SwStoppaMessaggiDiErroreSuccessivi_internal = False Then
                If SwMostraMessaggi = True Then
                    ' Any authorization mode other than these two shows nothing, but the flag
                    ' below is still latched.
                    Select Case Me.TipoAutorizzazioneTipoSoluzione_internal
                        Case TipoAutorizzazioneTipoSoluzione.CHIUSURA
                            MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_terzo_livello_utilizzabili_per_la_chiusura_del_ticket, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        Case TipoAutorizzazioneTipoSoluzione.DISAPPROVAZIONE
                            MsgBox(My.Resources.Il_tipo_di_problema_selezionato_non_ha_tipi_di_soluzione_di_terzo_livello_utilizzabili_per_la_disapprovazione_del_ticket, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Select
                End If
                SwStoppaMessaggiDiErroreSuccessivi_internal = True
            End If
        End If

        Return SwAutorizzazioneOK
    End Function

    '*********************************************************************************************************************
    Public Sub Renderizza()
        'implementa esattamente sia il codice di renderizzazione, sia il fatto che la prima volta che viene renderizzzato
        'carica le impostazioni iniziali che possono essere o meno pre-esistenti
        If SwControlloMaiRenderizzato_inherited = True Then
            ' Public trigger for loading the combos. The flag is cleared before loading so that,
            ' inside CaricaControlli_Livello1, the Selezionato properties read the combos just
            ' filled instead of returning the initial values. The first render still aims at the
            ' stored initial identifiers, which are passed explicitly.
            SwControlloMaiRenderizzato_inherited = False
            Call CaricaControlli_Livello1(SIDTipoSoluzione1SelezionatoIniziale_internal, SIDTipoSoluzione2SelezionatoIniziale_internal, SIDTipoSoluzione3SelezionatoIniziale_internal)
        Else
            ' Later renders rebuild the lists from the database while keeping the current choices.
            ' The three properties are evaluated as arguments before any combo is cleared, so they
            ' still hold the previous selections. A choice that is no longer listed falls back to
            ' its loader's preselection rule.
            Call CaricaControlli_Livello1(SIDTipoSoluzione1Selezionato, SIDTipoSoluzione2Selezionato, SIDTipoSoluzione3Selezionato)
        End If
    End Sub

    Public Sub SetFocusIniziale()
        ' Combo 1 is the first stop of the tab order set on load.
        Me.ImageComboBoxTipiSoluzione1.Focus()
    End Sub

    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    '******************************************************************************************************************************************

    Public ReadOnly Property SIDTipoSoluzione1Selezionato() As Guid
        Get
            ' Reads the level-1 identifier from the Tag of the selected item. With no selection,
            ' SelectedItem is Nothing and the Tag access throws; a Tag of another type fails the
            ' cast; a Nothing Tag, as on the error placeholder, casts to Nothing. All three cases
            ' fall back to an object whose identifiers are GUID_NULLO.
            Dim MyOggettoTipoSoluzione As OggettoTipoSoluzione

            Try
                MyOggettoTipoSoluzione = CType(Me.ImageComboBoxTipiSoluzione1.SelectedItem.Tag, OggettoTipoSoluzione)
                If MyOggettoTipoSoluzione Is Nothing Then MyOggettoTipoSoluzione = New OggettoTipoSoluzione(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            Catch ex As Exception
                MyOggettoTipoSoluzione = New OggettoTipoSoluzione(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            End Try


            ' Before the first render the stored initial identifier is returned whatever the combo
            ' shows. This lets callers and the authorization checks see the intended selection
            ' while the combos are still empty after a CaricaDati or
            ' ModificaTipoProblemaInChiamataCorrente call.
            If SwControlloMaiRenderizzato_inherited = True Then
                Return SIDTipoSoluzione1SelezionatoIniziale_internal
            Else
                Return MyOggettoTipoSoluzione.SIDTipoSoluzione1
            End If
        End Get
    End Property

    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    Public ReadOnly Property SIDTipoSoluzione2Selezionato() As Guid
        Get
            ' Same rule for level 2: the level-2 slot of the selected item's Tag, GUID_NULLO when
            ' there is no usable Tag, or the stored initial value before the first render.
            Dim MyOggettoTipoSoluzione As OggettoTipoSoluzione

            Try
                MyOggettoTipoSoluzione = CType(Me.ImageComboBoxTipiSoluzione2.SelectedItem.Tag, OggettoTipoSoluzione)
                If MyOggettoTipoSoluzione Is Nothing Then MyOggettoTipoSoluzione = New OggettoTipoSoluzione(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            Catch ex As Exception
                MyOggettoTipoSoluzione = New OggettoTipoSoluzione(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            End Try

            If SwControlloMaiRenderizzato_inherited = True Then
                Return SIDTipoSoluzione2SelezionatoIniziale_internal
            Else
                Return MyOggettoTipoSoluzione.SIDTipoSoluzione2
            End If
        End Get
    End Property

    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    Public ReadOnly Property SIDTipoSoluzione3Selezionato() As Guid
        Get
            ' Same rule for level 3, reading the level-3 slot of the selected item's Tag.
            Dim MyOggettoTipoSoluzione As OggettoTipoSoluzione

            Try
                MyOggettoTipoSoluzione = CType(Me.ImageComboBoxTipiSoluzione3.SelectedItem.Tag, OggettoTipoSoluzione)
                If MyOggettoTipoSoluzione Is Nothing Then MyOggettoTipoSoluzione = New OggettoTipoSoluzione(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            Catch ex As Exception
                MyOggettoTipoSoluzione = New OggettoTipoSoluzione(GUID_NULLO, GUID_NULLO, GUID_NULLO, "", "", "", "", "", "")
            End Try

            If SwControlloMaiRenderizzato_inherited = True Then
                Return SIDTipoSoluzione3SelezionatoIniziale_internal
            Else
                Return MyOggettoTipoSoluzione.SIDTipoSoluzione3
            End If
        End Get
    End Property

    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    '******************************************************************************************************************************************
    '******************************************************************************************************************************************

    Public ReadOnly Property SwControlloModificatoMaNonSalvato() As Boolean
        Get
            ' Exposes the inherited flag. In this class it is set by a user change in any combo
            ' and by a problem-type change that emptied the combos, and nothing here clears it.
            Return SwControlloModificatoMaNonSalvato_inherited
        End Get
    End Property

End Class
