' Shows, for one call identified by organization, call type, reference year and number, who
' assigned it and when, its approval or disapproval, and whether work on it is in progress. It
' also offers buttons to assign it, take it in charge, approve or remove approval, and start or
' stop work. CaricaDati stores the call key and status in inherited fields, loads the embedded
' group selector and calls RenderizzaControllo. That method reloads only when the control is
' visible, initialized and flagged stale; it then reads the three states from the database and
' enables buttons by StatusChiamata. Each read tries a query on StoricoChiamate, then on two
' views, moving on only when execution throws. Action handlers run a dialog or stored procedure,
' then set SwControlloDaAggiornare_inherited before re-rendering, because without that flag the
' render reloads nothing.
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Imports LanleRix.ImageControls
Imports DormeNix.Metadata
Imports LanleRix.ModuliComuni

''' <summary>
''' Builds on _ControlloChiamataGenerico, whose inherited fields hold the connection parameters, the
''' call key, the status and the initialized, visible, loading and stale flags that every method
''' here reads or writes.
''' </summary>
Public Class ControlloChiamataEreditatoSupportoInterno350
    Inherits _ControlloChiamataGenerico

    '-----------------------------------
    'Variabili modificabili esternamente
    '-----------------------------------
    Private SIDOggetto_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' Stored by CaricaDati together with SIDOggetto_internal; no other method in this class reads
    ''' either value.
    ''' </summary>
    Private TipoOggetto_internal As TipoOggettoChiamata
    ''' <summary>
    ''' Derived at the end of CaricaStatoAssegnazioneChiamataDaDatabase from whether an assignment
    ''' date was read. The disassignment warning clears it, and ModificaStatoLavorazione refuses to
    ''' start or stop work while it is False.
    ''' </summary>
    Private SwChiamataAssegnata_internal As Boolean = False
    ''' <summary>
    ''' Derived at the end of CaricaStatoLavorazioneChiamataDaDatabase from whether a work start
    ''' date was read. It decides which of the two warnings the disassignment routine shows, and
    ''' that routine resets it.
    ''' </summary>
    Private SwChiamataInLavorazione_internal As Boolean = False
    ''' <summary>
    ''' The three problem type levels, written by CaricaDati and again by
    ''' CaricaDatiTipoProblemaModificato whenever the caller reports new values.
    ''' </summary>
    Private SIDTipoProblema1_internal As Guid = GUID_NULLO
    Private SIDTipoProblema2_internal As Guid = GUID_NULLO
    Private SIDTipoProblema3_internal As Guid = GUID_NULLO
    Private SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAAssegnazione_internal As Boolean = False
    Private SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAChiusura_internal As Boolean = False
    Private SwAutorizzazionePerGruppoSupportoPredefinitoSuOggettoAApprovazione_internal As Boolean = False
    ''' <summary>
    ''' Baseline group selection; the disassignment warning overwrites these three with the
    ''' selector's current choice, so the next comparison starts from the group just picked.
    ''' </summary>
    Private SIDTipoGruppoSupporto1Iniziale_internal As Guid = GUID_NULLO
    Private SIDTipoGruppoSupporto2Iniziale_internal As Guid = GUID_NULLO
    Private SIDGruppoSupportoIniziale_internal As Guid = GUID_NULLO
    Private SIDTipoGruppoSupporto1PredefinitoSuOggetto_internal As Guid = GUID_NULLO
    Private SIDTipoGruppoSupporto2PredefinitoSuOggetto_internal As Guid = GUID_NULLO
    Private SIDGruppoSupportoPredefinitoSuOggetto_internal As Guid = GUID_NULLO
    '-----------------------------------
    'Variabili di uscita
    '-----------------------------------
    Private DataAssegnazioneCorrente_internal As DateTime
    ''' <summary>
    ''' Login names come from suser_sname on the stored operator SIDs. They become "---\---" when
    ''' the column cannot be read as a string, and empty when the call has no assignment date.
    ''' </summary>
    Private LoginOperatoreAssegnazione_internal As String = ""
    Private LoginOperatoreAssegnato_internal As String = ""
    ''' <summary>
    ''' Filled only when the description query returns a row, so with no row the label is rebuilt
    ''' from the value of a previous load.
    ''' </summary>
    Private DescrizioneOperatoreAssegnato_internal As String = ""
    ''' <summary>
    ''' DATA_DUMMY here means no work is in progress. A null column is turned into DATA_DUMMY, while
    ''' a query with no row leaves the field unchanged.
    ''' </summary>
    Private DataLavorazioneCorrente_internal As DateTime
    ''' <summary>
    ''' Approval date, approving login and approved flag. They are read together from one row,
    ''' either from the first query that executes or from the closed-calls view when that query
    ''' returns no row.
    ''' </summary>
    Private DataApprovazione_internal As DateTime
    Private LoginOperatoreApprovazione_internal As String = ""
    Private SwChiamataApprovata_internal As Boolean = False
    '-----------------------------------
    'Variabili non-riconducibili a quelle elencate sotto
    '-----------------------------------
    Private SwStoppaMessaggiDiErroreSuccessivi_internal As Boolean = False
    ''' <summary>
    ''' The three filter entries for the group combo. Load gives each an icon and a Tag holding a
    ''' TipoAutorizzazioneGruppoSupporto, and GlobalizzaControlli gives each its text. The Tag is
    ''' what SelectedIndexChanged reads back, so it must stay of that enum type.
    ''' </summary>
    Private FiltroAutorizzatiAssegnazione_internal As New ImageControlItem
    Private FiltroAutorizzatiChiusura_internal As New ImageControlItem
    Private FiltroAutorizzatiApprovazione_internal As New ImageControlItem

    '-----------------------------------
    'Metodi pubblici
    '-----------------------------------
    Public Sub CaricaDati(ByVal NomeServer As String, _
                     ByVal NomeDatabase As String, _
                     ByVal ConnectionTimeOut As Short, _
                     ByVal SIDOrganizzazione As Guid, _
                     ByVal SIDTipoChiamata As Guid, _
                     ByVal AnnoRiferimento As Short, _
                     ByVal NumeroChiamata As Integer, _
                     ByVal StatusChiamata As StatusChiamata, _
                     ByVal TipoOggetto As TipoOggettoChiamata, _
                     ByVal SIDOggetto As Guid, _
                     ByVal SIDTipoProblema1 As Guid, _
                     ByVal SIDTipoProblema2 As Guid, _
                     ByVal SIDTipoProblema3 As Guid)
        'Scopo della procedura: caricare i dati nel controllo e abilitarlo
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        ' Marks the control stale so that the RenderizzaControllo call at the end of this method
        ' really reloads from the database. InizializzaControllo runs first, so the server and
        ' database names are in place before anything else uses them.
        SwControlloDaAggiornare_inherited = True
        ' These four values form the call key that AggiungiParametriChiamata binds into every
        ' query, so they must be set before any render.
        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDTipoChiamata_inherited = SIDTipoChiamata
        AnnoRiferimento_inherited = AnnoRiferimento
        NumeroChiamata_inherited = NumeroChiamata
        ' The status stored here drives the filter list, the selector's enabled state and every
        ' button-enablement Select Case during rendering.
        StatusChiamata_inherited = StatusChiamata
        TipoOggetto_internal = TipoOggetto
        SIDOggetto_internal = SIDOggetto
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3
        ' The selector starts enabled with the assignment authorization filter, matching the first
        ' entry that CaricaEConfiguraFiltroGruppi selects at index 0.
        ControlloSelezioneGruppoSupporto.CaricaDatiConChiamata(TipoConfigurazioneControllo.ENABLED, True, True, True, False, NomeServer, NomeDatabase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata, TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE)
        ' Enabled unconditionally here; ConfiguraBottoniAssegnazione, run during the render below,
        ' disables both again for the statuses it lists.
        ButtonAssegnaChiamata.Enabled = True
        ButtonAssegnaChiamataAMeStesso.Enabled = True
        RenderizzaControllo()
        ' Re-arms the one-shot error box after the render. This matters even when the render
        ' skipped reloading because the control was hidden.
        SwStoppaMessaggiDiErroreSuccessivi_internal = False
    End Sub
    ''' <summary>
    ''' Runs when the problem types change. It passes them to the base class and, if initialized, to
    ''' the selector, then checks whether that change altered the selected group. Any difference at
    ''' any of the three levels triggers the disassignment warning and marks the control stale.
    ''' </summary>
    Overrides Sub CaricaDatiTipoProblemaModificato(ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid)
        Dim SIDTipoGruppoSupporto1 As Guid
        Dim SIDTipoGruppoSupporto2 As Guid
        Dim SIDGruppoSupporto As Guid
        MyBase.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        ' An uninitialized control only shows the not-initialized label and keeps its old problem
        ' types.
        If SwControlloInizializzato_inherited = False Then
            LabelControlloNonInizializzato.Visible = True
            Exit Sub
        End If
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3
        ' Snapshot taken before ModificaTipoProblemaInChiamataCorrente, because that call may
        ' change the selector's selection; the comparison below detects the change. For example,
        ' if only the group changes while both group types stay the same, the second Or operand is
        ' True and the warning runs.
        SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1Selezionato
        SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2Selezionato
        SIDGruppoSupporto = SIDGruppoSupportoSelezionato
        ControlloSelezioneGruppoSupporto.ModificaTipoProblemaInChiamataCorrente(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)
        'verifica se il gruppo selezionato precedentemente è ancora selezionabile
        If SIDTipoGruppoSupporto1 <> SIDTipoGruppoSupporto1Selezionato Or _
           SIDTipoGruppoSupporto2 <> SIDTipoGruppoSupporto2Selezionato Or _
           SIDGruppoSupporto <> SIDGruppoSupportoSelezionato Then
            VisualizzaAvvisoDisassegnazioneChiamataPerGruppoSupportoModificatoONonPiùAutorizzato()
            ' Only marks the control stale; nothing here re-renders, so the new state appears at
            ' the next RenderizzaControllo call.
            SwControlloDaAggiornare_inherited = True
        End If
    End Sub
    '-----------------------------------
    'Metodi privati
    '-----------------------------------
    Private Sub ControlloChiamataEreditatoOperatoreAssegnato350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Sets the localized texts, makes the descriptive labels transparent and assigns tab order
        ' by counting from 0. The combo gets 0, the selector 1 and the tab control 2. The
        ' assignment page and its buttons get 3 to 5, the approval page and its buttons 6 to 8,
        ' and the work page and its buttons 9 to 11.
        Dim TabIndex As Integer = 0
        GlobalizzaControlli()
        LabelFiltroGruppiSupporto.BackColor = Color.Transparent
        LabelTipoGruppoSupporto1.BackColor = Color.Transparent
        LabelTipoGruppoSupporto2.BackColor = Color.Transparent
        LabelGruppoSupporto.BackColor = Color.Transparent
        LabelOperatoreAssegnato.BackColor = Color.Transparent
        LabelDescrizioneDataAssegnazione.BackColor = Color.Transparent
        LabelDescrizioneDataApprovazione.BackColor = Color.Transparent
        LabelDescrizioneDataLavorazione.BackColor = Color.Transparent
        ImageComboBoxFiltroGruppiSupporto.TabIndex = TabIndex
        TabIndex += 1
        ControlloSelezioneGruppoSupporto.TabIndex = TabIndex
        TabIndex += 1
        TabControlComandi.TabIndex = TabIndex
        TabIndex += 1
        TabPageAssegnazione.TabIndex = TabIndex
        TabIndex += 1
        ButtonAssegnaChiamata.TabIndex = TabIndex
        TabIndex += 1
        ButtonAssegnaChiamataAMeStesso.TabIndex = TabIndex
        TabIndex += 1
        TabPageApprovazione.TabIndex = TabIndex
        TabIndex += 1
        ButtonApprovaODisapprova.TabIndex = TabIndex
        TabIndex += 1
        ButtonRimuoviApprovazioneODisapprovazione.TabIndex = TabIndex
        TabIndex += 1
        TabPageLavorazione.TabIndex = TabIndex
        TabIndex += 1
        ButtonAvviaLavorazione.TabIndex = TabIndex
        TabIndex += 1
        ButtonArrestaLavorazione.TabIndex = TabIndex
        ' Each filter entry's Tag carries the authorization kind that the selector later filters
        ' by; all three share the same menu icon.
        FiltroAutorizzatiAssegnazione_internal.Image = My.Resources.ICONA_MENU_FILTRO
        FiltroAutorizzatiAssegnazione_internal.Tag = TipoAutorizzazioneGruppoSupporto.ASSEGNAZIONE
        FiltroAutorizzatiChiusura_internal.Image = My.Resources.ICONA_MENU_FILTRO
        FiltroAutorizzatiChiusura_internal.Tag = TipoAutorizzazioneGruppoSupporto.CHIUSURA
        FiltroAutorizzatiApprovazione_internal.Image = My.Resources.ICONA_MENU_FILTRO
        FiltroAutorizzatiApprovazione_internal.Tag = TipoAutorizzazioneGruppoSupporto.APPROVAZIONE
    End Sub

    ''' <summary>
    ''' Public so the texts can be reapplied from outside; every caption comes from the project
    ''' resources.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        'Lista filtri render supporto
        FiltroAutorizzatiAssegnazione_internal.Text = My.Resources.Autorizzati_all_assegnazione
        FiltroAutorizzatiChiusura_internal.Text = My.Resources.Autorizzati_alla_chiusura
        FiltroAutorizzatiApprovazione_internal.Text = My.Resources.Autorizzati_all_approvazione

        'Pannello impostazione filtri render supporto
        LabelFiltroGruppiSupporto.Text = My.Resources.Mostra_gruppi
        LabelTipoGruppoSupporto1.Text = My.Resources.Tipo_gruppo_supporto_di_primo_livello
        LabelTipoGruppoSupporto2.Text = My.Resources.Tipo_gruppo_supporto_di_secondo_livello
        LabelGruppoSupporto.Text = My.Resources.Gruppo_di_supporto

        'Tab assegnazione
        TabPageAssegnazione.Text = My.Resources.Assegnazione
        LabelOperatoreAssegnato.Text = My.Resources.Operatore_assegnato
        LabelDescrizioneDataAssegnazione.Text = My.Resources.Data_assegnazione
        LabelDescrizioneDataLavorazione.Text = My.Resources.Data_inizio_lavorazione
        ButtonAssegnaChiamata.Text = My.Resources.Assegna
        ButtonAssegnaChiamataAMeStesso.Text = My.Resources.Prendi_in_carico

        'Tab approvazione
        TabPageApprovazione.Text = My.Resources.Approvazione
        ButtonApprovaODisapprova.Text = My.Resources.Approva_o_disapprova
        ' Picks disapproval wording for CHIUSA_NON_APPROVATA and approval wording otherwise.
        ' RenderizzaControllo repeats this choice after each reload, so the wording follows the
        ' status current at render time.
        If StatusChiamata_inherited = StatusChiamata.CHIUSA_NON_APPROVATA Then
            LabelDescrizioneDataApprovazione.Text = My.Resources.Data_disapprovazione
            ButtonRimuoviApprovazioneODisapprovazione.Text = My.Resources.Rimuovi_disapprovazione
        Else
            LabelDescrizioneDataApprovazione.Text = My.Resources.Data_approvazione
            ButtonRimuoviApprovazioneODisapprovazione.Text = My.Resources.Rimuovi_approvazione
        End If

        'Tab lavorazione
        TabPageLavorazione.Text = My.Resources.Lavorazione
        ButtonAvviaLavorazione.Text = My.Resources.Avvia_lavorazione
        ButtonArrestaLavorazione.Text = My.Resources.Arresta_lavorazione
    End Sub
    ''' <summary>
    ''' Runs the base render first. Everything after depends on the inherited visible, initialized
    ''' and stale flags, and a hidden control does nothing at all.
    ''' </summary>
    Overrides Sub RenderizzaControllo()
        MyBase.RenderizzaControllo()
        If SwControlloVisibile_inherited = True Then
            ' Raised while loading so that ImageComboBoxFiltroGruppiSupporto_SelectedIndexChanged
            ' ignores the SelectedIndex change made by CaricaEConfiguraFiltroGruppi. It is lowered
            ' again before leaving.
            SwControlloInCaricamento_inherited = True
            If SwControlloInizializzato_inherited = False Then
                LabelControlloNonInizializzato.Visible = True
            Else
                LabelControlloNonInizializzato.Visible = False
                ' The database is read only when something marked the control stale, so repeated
                ' renders without a state change cost no queries.
                If SwControlloDaAggiornare_inherited = True Then
                    If SwDebug_inherited Then MsgBox("Render! " & Name)
                    ' Each reload may show at most one error box through
                    ' AzzeraAssegnazionePerErrore, because that routine sets the flag this line
                    ' clears.
                    SwStoppaMessaggiDiErroreSuccessivi_internal = False
                    ControlloSelezioneGruppoSupporto.Renderizza()
                    ' Cleared right after the selector renders, so any later change will mark the
                    ' control stale again.
                    SwControlloDaAggiornare_inherited = False
                    ' While the selector holds a group choice that is not saved, every date and
                    ' login is blanked and all six action buttons are disabled. The stored state
                    ' is not loaded, so no action can run against it while a different group is
                    ' pending.
                    If ControlloSelezioneGruppoSupporto.SwControlloModificatoMaNonSalvato = True Then
                        LabelDataAssegnazione.Text = ""
                        LabelLoginOperatoreAssegnazione.Text = ""
                        ButtonAssegnaChiamata.Enabled = False
                        ButtonAssegnaChiamataAMeStesso.Enabled = False
                        LabelDataApprovazione.Text = ""
                        LabelLoginOperatoreApprovazione.Text = ""
                        ButtonApprovaODisapprova.Enabled = False
                        ButtonRimuoviApprovazioneODisapprovazione.Enabled = False
                        LabelDataLavorazione.Text = ""
                        LabelStatoLavorazione.Text = ""
                        ButtonAvviaLavorazione.Enabled = False
                        ButtonArrestaLavorazione.Enabled = False
                    Else
                        ' The order matters. Filter and selector come first. Each loader then runs
                        ' before its button configuration, because the status-based Select Case
                        ' overrides enablement set by the loader. The assignment loader also
                        ' refreshes SwChiamataAssegnata_internal, which the work buttons rely on.
                        CaricaEConfiguraFiltroGruppi()
                        ConfiguraControlloSelezioneGruppiSupporto()
                        CaricaStatoAssegnazioneChiamataDaDatabase()
                        ConfiguraBottoniAssegnazione()
                        CaricaStatoApprovazioneDaDatabase()
                        ConfiguraBottoniApprovazione()
                        CaricaStatoLavorazioneChiamataDaDatabase()
                        ConfiguraBottoniLavorazione()
                        ' The status may have changed since Load, for example after a disapproval
                        ' was removed, so the approval caption and remove button text are set
                        ' again here.
                        If StatusChiamata_inherited = StatusChiamata.CHIUSA_NON_APPROVATA Then
                            LabelDescrizioneDataApprovazione.Text = My.Resources.Data_disapprovazione
                            ButtonRimuoviApprovazioneODisapprovazione.Text = My.Resources.Rimuovi_disapprovazione
                        Else
                            LabelDescrizioneDataApprovazione.Text = My.Resources.Data_approvazione
                            ButtonRimuoviApprovazioneODisapprovazione.Text = My.Resources.Rimuovi_approvazione
                        End If
                    End If
                End If
            End If
            ' Lowered on every visible pass, whether or not a reload happened.
            SwControlloInCaricamento_inherited = False
        End If
    End Sub
    ''' <summary>
    ''' The listed closed, suspended, in-work and not-approved statuses lock the group selector.
    ''' Every other status leaves it enabled, so the group can still be changed and the
    ''' disassignment warning can fire.
    ''' </summary>
    Private Sub ConfiguraControlloSelezioneGruppiSupporto()
        Select Case StatusChiamata_inherited
            Case StatusChiamata.CHIUSA, StatusChiamata.CHIUSA, StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE, StatusChiamata.APERTA_SOSPESA, StatusChiamata.APERTA_ASSEGNATA_SOSPESA, StatusChiamata.CHIUSA_NON_APPROVATA, StatusChiamata.CHIUSA_NON_APPROVATA, StatusChiamata.CHIUSA_NON_APPROVATA, StatusChiamata.CHIUSA_NON_APPROVATA, StatusChiamata.APERTA_ASSEGNATA_SOSPESA
                ControlloSelezioneGruppoSupporto.TipoConfigurazione = TipoConfigurazioneControllo.DISABLED
            Case Else
                ControlloSelezioneGruppoSupporto.TipoConfigurazione = TipoConfigurazioneControllo.ENABLED
        End Select
    End Sub
    ''' <summary>
    ''' Binds the four key parameters that every query in this class uses by name. The Guids go in
    ''' as strings and the Short year is widened to Integer. Each new SqlCommand needs its own call,
    ''' because parameters belong to the command.
    ''' </summary>
    Private Sub AggiungiParametriChiamata(ByVal Comando As SqlCommand)
        Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited.ToString)
        Comando.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_inherited.ToString)
        Comando.Parameters.AddWithValue("@AnnoRiferimento", CInt(AnnoRiferimento_inherited))
        Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_inherited)
    End Sub
    ''' <summary>
    ''' Reads the assignment date and the two operator logins, then the assigned operator's
    ''' description. Both reads use the same three-step fallback over the table and two views, and
    ''' AzzeraAssegnazionePerErrore handles a failed open or a failure of all three queries. The
    ''' assigned flag is always derived from the resulting date at the end.
    ''' </summary>
    Private Sub CaricaStatoAssegnazioneChiamataDaDatabase()
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim LettoreDati As SqlDataReader
        Dim SwErrore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim SQLStringSupportoInterno As String = ""
        Dim SQLStringSupportoRestringiSociGruppoSupporto As String = ""
        Dim SQLStringSupportoRestringiSoloOperatoreCorrente As String = ""
        Dim IndiceCampo As Integer
        ' The connection string comes from LogiXSP_inherited.StringaConnessione with server and
        ' database only; the inherited timeout is not passed to it.
        Connessione = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            ' A failed open sets SwErrore and skips every query, ending in
            ' AzzeraAssegnazionePerErrore with the exception text.
            Connessione.Open()
        Catch Ex As System.Exception
            SwErrore = True
            DescrizioneErrore = Ex.Message
        End Try
        If SwErrore = False Then
            'Query che verrà eseguita se il corrente operatore è il supporto interno
            SQLStringSupportoInterno = "Select DataAssegnazioneCorrente,"
            ' Columns are read by position, so the order must stay date first, then assigning
            ' login, then assigned login. suser_sname is the SQL Server function that turns a
            ' stored SID into a login name.
            SQLStringSupportoInterno += " suser_sname(StoricoChiamate.SIDOperatoreAssegnazione),"
            SQLStringSupportoInterno += " suser_sname(StoricoChiamate.SIDOperatoreAssegnato)"
            SQLStringSupportoInterno += " from StoricoChiamate"
            SQLStringSupportoInterno += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLStringSupportoInterno += "   and SIDTipoChiamata = @SIDTipoChiamata"
            SQLStringSupportoInterno += "   and AnnoRiferimento = @AnnoRiferimento"
            SQLStringSupportoInterno += "   and NumeroChiamata = @NumeroChiamata"
            'Query che verrà eseguita se il corrente operatore è autorizzato a supportare il gruppo del ticket in oggetto
            SQLStringSupportoRestringiSociGruppoSupporto = "Select DataAssegnazioneCorrente,"
            SQLStringSupportoRestringiSociGruppoSupporto += " suser_sname(VWListOfTicketsAssignedToMyGroups.SIDOperatoreAssegnazione),"
            SQLStringSupportoRestringiSociGruppoSupporto += " suser_sname(VWListOfTicketsAssignedToMyGroups.SIDOperatoreAssegnato)"
            SQLStringSupportoRestringiSociGruppoSupporto += " from VWListOfTicketsAssignedToMyGroups"
            SQLStringSupportoRestringiSociGruppoSupporto += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLStringSupportoRestringiSociGruppoSupporto += "   and SIDTipoChiamata = @SIDTipoChiamata"
            SQLStringSupportoRestringiSociGruppoSupporto += "   and AnnoRiferimento = @AnnoRiferimento"
            SQLStringSupportoRestringiSociGruppoSupporto += "   and NumeroChiamata = @NumeroChiamata"
            'Query che verrà eseguita se il corrente operatore vuole lavorare solo le chiamate assegnate a lui
            SQLStringSupportoRestringiSoloOperatoreCorrente = "Select DataAssegnazioneCorrente,"
            SQLStringSupportoRestringiSoloOperatoreCorrente += " suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreAssegnazione),"
            SQLStringSupportoRestringiSoloOperatoreCorrente += " suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreAssegnato)"
            SQLStringSupportoRestringiSoloOperatoreCorrente += " from VWListOfTicketsAssignedToMe"
            SQLStringSupportoRestringiSoloOperatoreCorrente += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLStringSupportoRestringiSoloOperatoreCorrente += "   and SIDTipoChiamata = @SIDTipoChiamata"
            SQLStringSupportoRestringiSoloOperatoreCorrente += "   and AnnoRiferimento = @AnnoRiferimento"
            SQLStringSupportoRestringiSoloOperatoreCorrente += "   and NumeroChiamata = @NumeroChiamata"
            ' First attempt uses the unrestricted table. Any exception, such as missing
            ' permission, moves on to the group view and then to the personal view.
            Comando = New SqlCommand(SQLStringSupportoInterno, Connessione)
            AggiungiParametriChiamata(Comando)
            Try
                LettoreDati = Comando.ExecuteReader()
            Catch Ex As System.Exception
                SwErrore = True
                DescrizioneErrore = Ex.Message
            End Try
            ' SwErrore is reset before each retry, so only the last attempt decides success and
            ' DescrizioneErrore keeps the last failure's text. For example, if the table query
            ' throws but the group view succeeds, the reader comes from the view and no error is
            ' reported.
            If SwErrore = True Then
                SwErrore = False
                Comando = New SqlCommand(SQLStringSupportoRestringiSociGruppoSupporto, Connessione)
                AggiungiParametriChiamata(Comando)
                Try
                    LettoreDati = Comando.ExecuteReader()
                Catch Ex As System.Exception
                    SwErrore = True
                    DescrizioneErrore = Ex.Message
                End Try
                If SwErrore = True Then
                    SwErrore = False
                    Comando = New SqlCommand(SQLStringSupportoRestringiSoloOperatoreCorrente, Connessione)
                    AggiungiParametriChiamata(Comando)
                    Try
                        LettoreDati = Comando.ExecuteReader()
                    Catch Ex As System.Exception
                        SwErrore = True
                        DescrizioneErrore = Ex.Message
                    End Try
                End If
            End If
            'Lettura impostazioni
            If SwErrore = False Then
                With LettoreDati
                    ' With no matching row, the three fields keep their previous values and only
                    ' the reader is closed.
                    If .HasRows = True Then
                        .Read()
                        IndiceCampo = 0
                        Try
                            ' A null date makes GetDateTime throw, and the catch turns that into
                            ' DATA_DUMMY, meaning not assigned. In that case both logins are
                            ' blanked instead of read.
                            DataAssegnazioneCorrente_internal = .GetDateTime(IndiceCampo)
                        Catch ex As Exception
                            DataAssegnazioneCorrente_internal = DATA_DUMMY
                        End Try
                        If DataAssegnazioneCorrente_internal <> DATA_DUMMY Then
                            IndiceCampo += 1
                            Try
                                ' An unreadable login, for example a null from suser_sname, is
                                ' shown as "---\---" rather than stopping the load.
                                LoginOperatoreAssegnazione_internal = .GetString(IndiceCampo).Trim
                            Catch ex As Exception
                                LoginOperatoreAssegnazione_internal = "---\---"
                            End Try
                            IndiceCampo += 1
                            Try
                                LoginOperatoreAssegnato_internal = .GetString(IndiceCampo).Trim
                            Catch ex As Exception
                                LoginOperatoreAssegnato_internal = "---\---"
                            End Try
                        Else
                            LoginOperatoreAssegnazione_internal = ""
                            LoginOperatoreAssegnato_internal = ""
                        End If
                    End If
                    ' The reader must be closed before another command runs on the same
                    ' connection, since a SqlConnection without multiple active result sets allows
                    ' one open reader.
                    .Close()
                End With
                LabelLoginOperatoreAssegnazione.Text = LoginOperatoreAssegnazione_internal
                If DataAssegnazioneCorrente_internal <> DATA_DUMMY Then
                    ' FormatoDataOraLunga_inherited is the display format for every date label in
                    ' this control.
                    LabelDataAssegnazione.Text = Format(DataAssegnazioneCorrente_internal, FormatoDataOraLunga_inherited)
                Else
                    LabelDataAssegnazione.Text = ""
                End If
            Else
                ' Reached only when all three queries threw; the last exception text is shown once
                ' and the assignment fields are cleared.
                AzzeraAssegnazionePerErrore(DescrizioneErrore)
            End If
            ' Reset so the description lookup below starts from a clean error state, whatever
            ' happened above.
            SwErrore = False
            'Legge la descrizione dell'operatore assegnato
            If DataAssegnazioneCorrente_internal <> DATA_DUMMY Then
                'Query che verrà eseguita se il corrente operatore è il supporto interno
                SQLStringSupportoInterno = "Select GruppiSupportoOperatori.DescrizioneOperatore as DescrizioneOperatore"
                SQLStringSupportoInterno += " from StoricoChiamate"
                SQLStringSupportoInterno += " inner join GruppiSupportoOperatori"
                SQLStringSupportoInterno += "   on (StoricoChiamate.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                SQLStringSupportoInterno += "   and StoricoChiamate.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
                SQLStringSupportoInterno += "   and StoricoChiamate.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
                SQLStringSupportoInterno += "   and StoricoChiamate.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                SQLStringSupportoInterno += "   and StoricoChiamate.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                SQLStringSupportoInterno += " where StoricoChiamate.SIDOrganizzazione = @SIDOrganizzazione"
                SQLStringSupportoInterno += "   and StoricoChiamate.SIDTipoChiamata = @SIDTipoChiamata"
                SQLStringSupportoInterno += "   and StoricoChiamate.AnnoRiferimento = @AnnoRiferimento"
                SQLStringSupportoInterno += "   and StoricoChiamate.NumeroChiamata = @NumeroChiamata"
                'Query che verrà eseguita se il corrente operatore è autorizzato a supportare il gruppo del ticket in oggetto
                SQLStringSupportoRestringiSociGruppoSupporto = "Select GruppiSupportoOperatori.DescrizioneOperatore as DescrizioneOperatore"
                SQLStringSupportoRestringiSociGruppoSupporto += " from VWListOfTicketsAssignedToMyGroups"
                SQLStringSupportoRestringiSociGruppoSupporto += " inner join GruppiSupportoOperatori"
                SQLStringSupportoRestringiSociGruppoSupporto += "   on (VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                SQLStringSupportoRestringiSociGruppoSupporto += "   and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
                SQLStringSupportoRestringiSociGruppoSupporto += "   and VWListOfTicketsAssignedToMyGroups.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
                SQLStringSupportoRestringiSociGruppoSupporto += "   and VWListOfTicketsAssignedToMyGroups.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                SQLStringSupportoRestringiSociGruppoSupporto += "   and VWListOfTicketsAssignedToMyGroups.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                SQLStringSupportoRestringiSociGruppoSupporto += " where VWListOfTicketsAssignedToMyGroups.SIDOrganizzazione = @SIDOrganizzazione"
                SQLStringSupportoRestringiSociGruppoSupporto += "   and VWListOfTicketsAssignedToMyGroups.SIDTipoChiamata = @SIDTipoChiamata"
                SQLStringSupportoRestringiSociGruppoSupporto += "   and VWListOfTicketsAssignedToMyGroups.AnnoRiferimento = @AnnoRiferimento"
                SQLStringSupportoRestringiSociGruppoSupporto += "   and VWListOfTicketsAssignedToMyGroups.NumeroChiamata = @NumeroChiamata"
                'Query che verrà eseguita se il corrente operatore vuole lavorare solo le chiamate assegnate a lui
                SQLStringSupportoRestringiSoloOperatoreCorrente = "Select GruppiSupportoOperatori.DescrizioneOperatore as DescrizioneOperatore"
                SQLStringSupportoRestringiSoloOperatoreCorrente += " from VWListOfTicketsAssignedToMe"
                SQLStringSupportoRestringiSoloOperatoreCorrente += " inner join GruppiSupportoOperatori"
                SQLStringSupportoRestringiSoloOperatoreCorrente += "   on (VWListOfTicketsAssignedToMe.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                SQLStringSupportoRestringiSoloOperatoreCorrente += "   and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
                SQLStringSupportoRestringiSoloOperatoreCorrente += "   and VWListOfTicketsAssignedToMe.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
                SQLStringSupportoRestringiSoloOperatoreCorrente += "   and VWListOfTicketsAssignedToMe.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                SQLStringSupportoRestringiSoloOperatoreCorrente += "   and VWListOfTicketsAssignedToMe.SIDOperatoreAssegnato = GruppiSupportoOperatori.SIDOperatoreNT)"
                SQLStringSupportoRestringiSoloOperatoreCorrente += " where VWListOfTicketsAssignedToMe.SIDOrganizzazione = @SIDOrganizzazione"
                SQLStringSupportoRestringiSoloOperatoreCorrente += "   and VWListOfTicketsAssignedToMe.SIDTipoChiamata = @SIDTipoChiamata"
                SQLStringSupportoRestringiSoloOperatoreCorrente += "   and VWListOfTicketsAssignedToMe.AnnoRiferimento = @AnnoRiferimento"
                SQLStringSupportoRestringiSoloOperatoreCorrente += "   and VWListOfTicketsAssignedToMe.NumeroChiamata = @NumeroChiamata"
                ' Same three-step fallback as the first read, from the unrestricted table to the
                ' group view to the personal view.
                Comando = New SqlCommand(SQLStringSupportoInterno, Connessione)
                AggiungiParametriChiamata(Comando)
                Try
                    LettoreDati = Comando.ExecuteReader()
                Catch Ex As System.Exception
                    SwErrore = True
                    DescrizioneErrore = Ex.Message
                End Try
                If SwErrore = True Then
                    SwErrore = False
                    Comando = New SqlCommand(SQLStringSupportoRestringiSociGruppoSupporto, Connessione)
                    AggiungiParametriChiamata(Comando)
                    Try
                        LettoreDati = Comando.ExecuteReader()
                    Catch Ex As System.Exception
                        SwErrore = True
                        DescrizioneErrore = Ex.Message
                    End Try
                    If SwErrore = True Then
                        SwErrore = False
                        Comando = New SqlCommand(SQLStringSupportoRestringiSoloOperatoreCorrente, Connessione)
                        AggiungiParametriChiamata(Comando)
                        Try
                            LettoreDati = Comando.ExecuteReader()
                        Catch Ex As System.Exception
                            SwErrore = True
                            DescrizioneErrore = Ex.Message
                        End Try
                    End If
                End If
                If SwErrore = False Then
                    With LettoreDati
                        ' If the join finds no row, for example because the operator is no longer
                        ' in that group, the description keeps its earlier value while the label
                        ' is still rebuilt.
                        If .HasRows = True Then
                            .Read()
                            DescrizioneOperatoreAssegnato_internal = .GetString(0).Trim
                        End If
                        .Close()
                    End With
                    LabelDescrizioneOperatoreAssegnato.ForeColor = Color.Black
                    ' Produces text of the form "Description (domain\login)", taking the login
                    ' from the first read.
                    LabelDescrizioneOperatoreAssegnato.Text = DescrizioneOperatoreAssegnato_internal & " (" & LoginOperatoreAssegnato_internal & ")"
                Else
                    ' When all three description queries throw, the label shows the access-denied
                    ' text in red. No message box appears and the assignment date and logins stay
                    ' as loaded.
                    LabelDescrizioneOperatoreAssegnato.ForeColor = Color.Red
                    LabelDescrizioneOperatoreAssegnato.Text = My.Resources.ACCESSO_NEGATO
                End If
            Else
                ' Unassigned call: the description label is blanked and no lookup is made.
                LabelDescrizioneOperatoreAssegnato.Text = ""
            End If
            ' Closed only on this branch, because the other branch is reached only when Open
            ' itself failed.
            Connessione.Close()
        Else
            AzzeraAssegnazionePerErrore(DescrizioneErrore)
        End If
        ' Computed after both branches. On any error path AzzeraAssegnazionePerErrore has set the
        ' date to DATA_DUMMY, so the call then counts as unassigned.
        If DataAssegnazioneCorrente_internal <> DATA_DUMMY Then
            SwChiamataAssegnata_internal = True
        Else
            SwChiamataAssegnata_internal = False
        End If
    End Sub
    ''' <summary>
    ''' Shows the error at most once until SwStoppaMessaggiDiErroreSuccessivi_internal is cleared
    ''' again by CaricaDati or by a reloading render. It then forgets the assignment and blanks its
    ''' three labels. Only the assignment loader calls this routine.
    ''' </summary>
    Private Sub AzzeraAssegnazionePerErrore(ByVal DescrizioneErrore As String)
        If SwStoppaMessaggiDiErroreSuccessivi_internal = False Then
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            SwStoppaMessaggiDiErroreSuccessivi_internal = True
        End If
        DataAssegnazioneCorrente_internal = DATA_DUMMY
        LoginOperatoreAssegnazione_internal = ""
        LoginOperatoreAssegnato_internal = ""
        LabelLoginOperatoreAssegnazione.Text = ""
        LabelDataAssegnazione.Text = ""
        LabelDescrizioneOperatoreAssegnato.Text = ""
    End Sub
    ''' <summary>
    ''' Reads the approval date, approving login and approved flag. It has a fourth query on
    ''' VWElencoChiamateChiuse, used when the first three all throw or when the first one that runs
    ''' returns no row. Failures here show no message, and the labels simply keep their text.
    ''' </summary>
    Private Sub CaricaStatoApprovazioneDaDatabase()
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim LettoreDati As SqlDataReader
        Dim SwErrore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim SQLStringSupportoInterno As String = ""
        Dim SQLStringSupportoRestringiSociGruppoSupporto As String = ""
        Dim SQLStringSupportoRestringiSoloOperatoreCorrente As String = ""
        Dim SQLStringSupportoStoricoSenzaRestrizioni As String = ""
        Dim IndiceCampo As Integer
        ' True once the closed-calls view has been tried as the last fallback, which stops the
        ' no-row branch from running the same query a second time.
        Dim ERiprovaConStoricoSenzaRestrizioni As Boolean = False
        ' Set when a successful query returned no row. It triggers one more lookup in the
        ' closed-calls view after the current reader is closed.
        Dim VerificaConceAlternativa As Boolean = False
        Connessione = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Connessione.Open()
        Catch Ex As System.Exception
            SwErrore = True
            DescrizioneErrore = Ex.Message
        End Try
        If SwErrore = False Then
            'Query che verrà eseguita se il corrente operatore è il supporto interno
            SQLStringSupportoInterno = "Select DataApprovazione,"
            ' Positions 0, 1 and 2 must stay date, approving login and approved flag in every
            ' variant, because the reading code uses indexes.
            SQLStringSupportoInterno += "   suser_sname(StoricoChiamate.SIDOperatoreApprovazione),"
            SQLStringSupportoInterno += "   SwChiamataApprovata"
            SQLStringSupportoInterno += " from StoricoChiamate"
            SQLStringSupportoInterno += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLStringSupportoInterno += "   and SIDTipoChiamata = @SIDTipoChiamata"
            SQLStringSupportoInterno += "   and AnnoRiferimento = @AnnoRiferimento"
            SQLStringSupportoInterno += "   and NumeroChiamata = @NumeroChiamata"
            'Query che verrà eseguita se il corrente operatore è autorizzato a supportare il gruppo del ticket in oggetto
            SQLStringSupportoRestringiSociGruppoSupporto = "Select DataApprovazione,"
            SQLStringSupportoRestringiSociGruppoSupporto += "   suser_sname(VWListOfTicketsAssignedToMyGroups.SIDOperatoreApprovazione),"
            SQLStringSupportoRestringiSociGruppoSupporto += "   VWListOfTicketsAssignedToMyGroups.SwChiamataApprovata"
            SQLStringSupportoRestringiSociGruppoSupporto += " from VWListOfTicketsAssignedToMyGroups"
            SQLStringSupportoRestringiSociGruppoSupporto += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLStringSupportoRestringiSociGruppoSupporto += "   and SIDTipoChiamata = @SIDTipoChiamata"
            SQLStringSupportoRestringiSociGruppoSupporto += "   and AnnoRiferimento = @AnnoRiferimento"
            SQLStringSupportoRestringiSociGruppoSupporto += "   and NumeroChiamata = @NumeroChiamata"
            'Query che verrà eseguita se il corrente operatore vuole lavorare solo le chiamate assegnate a lui
            SQLStringSupportoRestringiSoloOperatoreCorrente = "Select DataApprovazione,"
            SQLStringSupportoRestringiSoloOperatoreCorrente += "   suser_sname(VWListOfTicketsAssignedToMe.SIDOperatoreApprovazione),"
            SQLStringSupportoRestringiSoloOperatoreCorrente += "   VWListOfTicketsAssignedToMe.SwChiamataApprovata"
            SQLStringSupportoRestringiSoloOperatoreCorrente += " from VWListOfTicketsAssignedToMe"
            SQLStringSupportoRestringiSoloOperatoreCorrente += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLStringSupportoRestringiSoloOperatoreCorrente += "   and SIDTipoChiamata = @SIDTipoChiamata"
            SQLStringSupportoRestringiSoloOperatoreCorrente += "   and AnnoRiferimento = @AnnoRiferimento"
            SQLStringSupportoRestringiSoloOperatoreCorrente += "   and NumeroChiamata = @NumeroChiamata"
            '2008.01.24 Ricerca dell'operatore di approvazione in tutto lo storico se ci sono state riassegnazioni
            SQLStringSupportoStoricoSenzaRestrizioni = "Select DataApprovazione,"
            SQLStringSupportoStoricoSenzaRestrizioni += "   suser_sname(VWElencoChiamateChiuse.SIDOperatoreApprovazione),"
            SQLStringSupportoStoricoSenzaRestrizioni += "   VWElencoChiamateChiuse.SwChiamataApprovata"
            SQLStringSupportoStoricoSenzaRestrizioni += " from VWElencoChiamateChiuse"
            SQLStringSupportoStoricoSenzaRestrizioni += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLStringSupportoStoricoSenzaRestrizioni += "   and SIDTipoChiamata = @SIDTipoChiamata"
            SQLStringSupportoStoricoSenzaRestrizioni += "   and AnnoRiferimento = @AnnoRiferimento"
            SQLStringSupportoStoricoSenzaRestrizioni += "   and NumeroChiamata = @NumeroChiamata"

            ' Same fallback as the other loaders, extended by a fourth step after the personal
            ' view fails.
            Comando = New SqlCommand(SQLStringSupportoInterno, Connessione)
            AggiungiParametriChiamata(Comando)
            Try
                LettoreDati = Comando.ExecuteReader()
            Catch Ex As System.Exception
                SwErrore = True
                DescrizioneErrore = Ex.Message
            End Try
            If SwErrore = True Then
                SwErrore = False
                Comando = New SqlCommand(SQLStringSupportoRestringiSociGruppoSupporto, Connessione)
                AggiungiParametriChiamata(Comando)
                Try
                    LettoreDati = Comando.ExecuteReader()
                Catch Ex As System.Exception
                    SwErrore = True
                    DescrizioneErrore = Ex.Message
                End Try
                If SwErrore = True Then
                    SwErrore = False
                    Comando = New SqlCommand(SQLStringSupportoRestringiSoloOperatoreCorrente, Connessione)
                    AggiungiParametriChiamata(Comando)
                    Try
                        LettoreDati = Comando.ExecuteReader()
                    Catch Ex As System.Exception
                        SwErrore = True
                        DescrizioneErrore = Ex.Message
                    End Try
                    If SwErrore = True Then
                        SwErrore = False
                        ' Raised before running the closed-calls query, so that even an empty
                        ' successful result does not trigger the retry below.
                        ERiprovaConStoricoSenzaRestrizioni = True
                        'L'errore potrebbe essere dovuto al fatto che il corrente operatore non ha più grupppi di supporto
                        'lavorabili, ma lo storico va visto comunque, per l'approvazione
                        Comando = New SqlCommand(SQLStringSupportoStoricoSenzaRestrizioni, Connessione)
                        AggiungiParametriChiamata(Comando)
                        Try
                            LettoreDati = Comando.ExecuteReader()
                        Catch Ex As System.Exception
                            SwErrore = True
                            DescrizioneErrore = Ex.Message
                        End Try
                    End If
                End If
            End If
            'Lettura impostazioni
            If SwErrore = False Then
                With LettoreDati
                    ' Reading rules match the assignment loader: a null date means DATA_DUMMY, and
                    ' both the login and the flag are then cleared.
                    If .HasRows = True Then
                        .Read()
                        IndiceCampo = 0
                        Try
                            DataApprovazione_internal = .GetDateTime(IndiceCampo)
                        Catch ex As Exception
                            DataApprovazione_internal = DATA_DUMMY
                        End Try
                        If DataApprovazione_internal <> DATA_DUMMY Then
                            IndiceCampo += 1
                            Try
                                LoginOperatoreApprovazione_internal = .GetString(IndiceCampo).Trim
                            Catch ex As Exception
                                LoginOperatoreApprovazione_internal = "---\---"
                            End Try
                            IndiceCampo += 1
                            Try
                                ' An unreadable approved flag counts as not approved.
                                SwChiamataApprovata_internal = .GetBoolean(IndiceCampo)
                            Catch ex As Exception
                                SwChiamataApprovata_internal = False
                            End Try
                        Else
                            LoginOperatoreApprovazione_internal = ""
                            SwChiamataApprovata_internal = False
                        End If
                    Else
                        ' Example: the table query runs but returns no row.
                        ' VerificaConceAlternativa becomes True, the reader is closed, and the
                        ' closed-calls view is queried with the same key.
                        If ERiprovaConStoricoSenzaRestrizioni = False Then
                            'Il record non è mai stato approvato per l'assegnazione corrente, ma potrebbe esserlo stato durante un'assegnazione precedente
                            VerificaConceAlternativa = True
                        End If
                    End If
                    .Close()
                End With
                ' Runs only after the first reader is closed, because both use the same open
                ' connection.
                If VerificaConceAlternativa = True Then
                    SwErrore = False
                    Comando = New SqlCommand(SQLStringSupportoStoricoSenzaRestrizioni, Connessione)
                    AggiungiParametriChiamata(Comando)
                    Try
                        LettoreDati = Comando.ExecuteReader()
                    Catch Ex As System.Exception
                        SwErrore = True
                        ' The new failure text is appended to any earlier one but never displayed;
                        ' SwErrore is reset further down.
                        DescrizioneErrore = DescrizioneErrore & " - " & Ex.Message
                    End Try
                    If SwErrore = False Then
                        With LettoreDati
                            ' No row in the closed-calls view either leaves the approval fields
                            ' with their previous values.
                            If .HasRows = True Then
                                .Read()
                                IndiceCampo = 0
                                Try
                                    DataApprovazione_internal = .GetDateTime(IndiceCampo)
                                Catch ex As Exception
                                    DataApprovazione_internal = DATA_DUMMY
                                End Try
                                If DataApprovazione_internal <> DATA_DUMMY Then
                                    IndiceCampo += 1
                                    Try
                                        LoginOperatoreApprovazione_internal = .GetString(IndiceCampo).Trim
                                    Catch ex As Exception
                                        LoginOperatoreApprovazione_internal = "---\---"
                                    End Try
                                    IndiceCampo += 1
                                    Try
                                        SwChiamataApprovata_internal = .GetBoolean(IndiceCampo)
                                    Catch ex As Exception
                                        SwChiamataApprovata_internal = False
                                    End Try
                                Else
                                    LoginOperatoreApprovazione_internal = ""
                                    SwChiamataApprovata_internal = False
                                End If
                            End If
                            .Close()
                        End With
                    End If
                End If
                ' The labels are refreshed only when some query executed; if all four threw, the
                ' labels keep what they showed before.
                LabelLoginOperatoreApprovazione.Text = LoginOperatoreApprovazione_internal
                If DataApprovazione_internal <> DATA_DUMMY Then
                    LabelDataApprovazione.Text = Format(DataApprovazione_internal, FormatoDataOraLunga_inherited)
                Else
                    LabelDataApprovazione.Text = ""
                End If
            End If
            ' Reset and close happen only on the branch where Open succeeded; a failed open leaves
            ' every approval field untouched.
            SwErrore = False
            Connessione.Close()
        End If
    End Sub
    ''' <summary>
    ''' Reads the current work start date through the same three-step fallback. It sets the date and
    ''' state labels and the start and stop buttons from that date, then derives
    ''' SwChiamataInLavorazione_internal. Failures show no message.
    ''' </summary>
    Private Sub CaricaStatoLavorazioneChiamataDaDatabase()
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim LettoreDati As SqlDataReader
        Dim SwErrore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim SQLStringSupportoInterno As String = ""
        Dim SQLStringSupportoRestringiSociGruppoSupporto As String = ""
        Dim SQLStringSupportoRestringiSoloOperatoreCorrente As String = ""
        Connessione = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            Connessione.Open()
        Catch Ex As System.Exception
            SwErrore = True
            DescrizioneErrore = Ex.Message
        End Try
        If SwErrore = False Then
            'Query che verrà eseguita se il corrente operatore è il supporto interno
            SQLStringSupportoInterno = "Select DataLavorazioneCorrente"
            SQLStringSupportoInterno += " from StoricoChiamate"
            SQLStringSupportoInterno += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLStringSupportoInterno += "   and SIDTipoChiamata = @SIDTipoChiamata"
            SQLStringSupportoInterno += "   and AnnoRiferimento = @AnnoRiferimento"
            SQLStringSupportoInterno += "   and NumeroChiamata = @NumeroChiamata"
            'Query che verrà eseguita se il corrente operatore è autorizzato a supportare il gruppo del ticket in oggetto
            SQLStringSupportoRestringiSociGruppoSupporto = "Select DataLavorazioneCorrente"
            SQLStringSupportoRestringiSociGruppoSupporto += " from VWListOfTicketsAssignedToMyGroups"
            SQLStringSupportoRestringiSociGruppoSupporto += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLStringSupportoRestringiSociGruppoSupporto += "   and SIDTipoChiamata = @SIDTipoChiamata"
            SQLStringSupportoRestringiSociGruppoSupporto += "   and AnnoRiferimento = @AnnoRiferimento"
            SQLStringSupportoRestringiSociGruppoSupporto += "   and NumeroChiamata = @NumeroChiamata"
            'Query che verrà eseguita se il corrente operatore vuole lavorare solo le chiamate assegnate a lui
            SQLStringSupportoRestringiSoloOperatoreCorrente = "Select DataLavorazioneCorrente"
            SQLStringSupportoRestringiSoloOperatoreCorrente += " from VWListOfTicketsAssignedToMe"
            SQLStringSupportoRestringiSoloOperatoreCorrente += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLStringSupportoRestringiSoloOperatoreCorrente += "   and SIDTipoChiamata = @SIDTipoChiamata"
            SQLStringSupportoRestringiSoloOperatoreCorrente += "   and AnnoRiferimento = @AnnoRiferimento"
            SQLStringSupportoRestringiSoloOperatoreCorrente += "   and NumeroChiamata = @NumeroChiamata"
            Comando = New SqlCommand(SQLStringSupportoInterno, Connessione)
            AggiungiParametriChiamata(Comando)
            Try
                LettoreDati = Comando.ExecuteReader()
            Catch Ex As System.Exception
                SwErrore = True
                DescrizioneErrore = Ex.Message
            End Try
            If SwErrore = True Then
                SwErrore = False
                Comando = New SqlCommand(SQLStringSupportoRestringiSociGruppoSupporto, Connessione)
                AggiungiParametriChiamata(Comando)
                Try
                    LettoreDati = Comando.ExecuteReader()
                Catch Ex As System.Exception
                    SwErrore = True
                    DescrizioneErrore = Ex.Message
                End Try
                If SwErrore = True Then
                    SwErrore = False
                    Comando = New SqlCommand(SQLStringSupportoRestringiSoloOperatoreCorrente, Connessione)
                    AggiungiParametriChiamata(Comando)
                    Try
                        LettoreDati = Comando.ExecuteReader()
                    Catch Ex As System.Exception
                        SwErrore = True
                        DescrizioneErrore = Ex.Message
                    End Try
                End If
            End If
            'Lettura impostazioni
            If SwErrore = False Then
                With LettoreDati
                    If .HasRows = True Then
                        .Read()
                        Try
                            ' A null start date throws in GetDateTime and becomes DATA_DUMMY,
                            ' meaning no work in progress. With no row the field keeps its prior
                            ' value.
                            DataLavorazioneCorrente_internal = .GetDateTime(0)
                        Catch ex As Exception
                            DataLavorazioneCorrente_internal = DATA_DUMMY
                        End Try
                    End If
                    .Close()
                End With
                ' Example: a date was read, so the labels show it with the in-progress text, Stop
                ' is enabled and Start disabled. Without a date it is the reverse.
                ' ConfiguraBottoniLavorazione may override these buttons afterwards.
                If DataLavorazioneCorrente_internal <> DATA_DUMMY Then
                    LabelDataLavorazione.Text = Format(DataLavorazioneCorrente_internal, FormatoDataOraLunga_inherited)
                    ' The in-progress resource text is shown in upper case.
                    LabelStatoLavorazione.Text = My.Resources.In_lavorazione.ToUpper
                    ButtonArrestaLavorazione.Enabled = True
                    ButtonAvviaLavorazione.Enabled = False
                Else
                    LabelDataLavorazione.Text = ""
                    LabelStatoLavorazione.Text = ""
                    ButtonArrestaLavorazione.Enabled = False
                    ButtonAvviaLavorazione.Enabled = True
                End If
            End If
            ' Closed only when Open succeeded; otherwise there is nothing to close.
            Connessione.Close()
        End If
        ' Derived outside the open check, so if the connection fails the flag follows the date
        ' left from the last successful load.
        If DataLavorazioneCorrente_internal <> DATA_DUMMY Then
            SwChiamataInLavorazione_internal = True
        Else
            SwChiamataInLavorazione_internal = False
        End If
    End Sub
    ''' <summary>
    ''' Disables both assignment buttons for the listed statuses and enables them for every other
    ''' status. It runs after the assignment loader and overrides the unconditional enabling done in
    ''' CaricaDati.
    ''' </summary>
    Private Sub ConfiguraBottoniAssegnazione()
        Select Case StatusChiamata_inherited
            Case StatusChiamata.CHIUSA, StatusChiamata.CHIUSA, StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE, StatusChiamata.APERTA_SOSPESA, StatusChiamata.APERTA_ASSEGNATA_SOSPESA, StatusChiamata.CHIUSA_NON_APPROVATA, StatusChiamata.CHIUSA_NON_APPROVATA, StatusChiamata.CHIUSA_NON_APPROVATA, StatusChiamata.CHIUSA_NON_APPROVATA, StatusChiamata.APERTA_ASSEGNATA_SOSPESA
                ButtonAssegnaChiamata.Enabled = False
                ButtonAssegnaChiamataAMeStesso.Enabled = False
            Case Else
                ButtonAssegnaChiamata.Enabled = True
                ButtonAssegnaChiamataAMeStesso.Enabled = True
        End Select
    End Sub
    ''' <summary>
    ''' Rebuilt on every reload. The approval filter is offered only for the listed statuses, which
    ''' concern evaluation or approval, and the other statuses get the assignment and closure
    ''' filters only. Index 0 always selects the assignment filter. Its change event is ignored
    ''' because RenderizzaControllo holds the loading flag.
    ''' </summary>
    Private Sub CaricaEConfiguraFiltroGruppi()
        ImageComboBoxFiltroGruppiSupporto.Items.Clear()
        Select Case StatusChiamata_inherited
            Case StatusChiamata.CHIUSA_IN_ATTESA_DI_VALUTAZIONE, StatusChiamata.APERTA_APPROVATA, StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE, StatusChiamata.APERTA_APPROVATA, StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA_IN_LAVORAZIONE, StatusChiamata.APERTA_APPROVATA, StatusChiamata.CHIUSA_NON_APPROVATA
                ImageComboBoxFiltroGruppiSupporto.AddItem(FiltroAutorizzatiAssegnazione_internal)
                ImageComboBoxFiltroGruppiSupporto.AddItem(FiltroAutorizzatiChiusura_internal)
                ImageComboBoxFiltroGruppiSupporto.AddItem(FiltroAutorizzatiApprovazione_internal)
            Case Else
                ImageComboBoxFiltroGruppiSupporto.AddItem(FiltroAutorizzatiAssegnazione_internal)
                ImageComboBoxFiltroGruppiSupporto.AddItem(FiltroAutorizzatiChiusura_internal)
        End Select
        ImageComboBoxFiltroGruppiSupporto.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' The first case disables both approval buttons, the second enables only Approve for statuses
    ''' awaiting approval, and the third enables only Remove. A status listed in no case leaves the
    ''' buttons as they were, and Select Case applies the first case that matches.
    ''' </summary>
    Private Sub ConfiguraBottoniApprovazione()
        Select Case StatusChiamata_inherited
            Case StatusChiamata.CHIUSA, StatusChiamata.APERTA, StatusChiamata.APERTA_ASSEGNATA, StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE, StatusChiamata.CHIUSA, StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE, StatusChiamata.APERTA_SOSPESA, StatusChiamata.APERTA_ASSEGNATA_SOSPESA, StatusChiamata.CHIUSA_NON_APPROVATA, StatusChiamata.CHIUSA_NON_APPROVATA, StatusChiamata.CHIUSA_NON_APPROVATA, StatusChiamata.APERTA_ASSEGNATA_SOSPESA
                ButtonApprovaODisapprova.Enabled = False
                ButtonRimuoviApprovazioneODisapprovazione.Enabled = False
            Case StatusChiamata.CHIUSA_IN_ATTESA_DI_VALUTAZIONE, StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE, StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA_IN_LAVORAZIONE
                ButtonApprovaODisapprova.Enabled = True
                ButtonRimuoviApprovazioneODisapprovazione.Enabled = False
            Case StatusChiamata.APERTA_APPROVATA, StatusChiamata.APERTA_APPROVATA, StatusChiamata.APERTA_APPROVATA, StatusChiamata.CHIUSA_NON_APPROVATA
                ButtonApprovaODisapprova.Enabled = False
                ButtonRimuoviApprovazioneODisapprovazione.Enabled = True
        End Select
    End Sub
    ''' <summary>
    ''' The first case disables both work buttons, the second allows only Start and the third allows
    ''' only Stop. Any status not listed keeps the date-based choice made by
    ''' CaricaStatoLavorazioneChiamataDaDatabase.
    ''' </summary>
    Private Sub ConfiguraBottoniLavorazione()
        Select Case StatusChiamata_inherited
            Case StatusChiamata.CHIUSA, StatusChiamata.APERTA, StatusChiamata.CHIUSA_IN_ATTESA_DI_VALUTAZIONE, StatusChiamata.APERTA_APPROVATA, StatusChiamata.CHIUSA, StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE, StatusChiamata.APERTA_SOSPESA, StatusChiamata.APERTA_ASSEGNATA_SOSPESA, StatusChiamata.CHIUSA_NON_APPROVATA, StatusChiamata.CHIUSA_NON_APPROVATA, StatusChiamata.CHIUSA_NON_APPROVATA, StatusChiamata.CHIUSA_NON_APPROVATA, StatusChiamata.APERTA_ASSEGNATA_SOSPESA
                ButtonAvviaLavorazione.Enabled = False
                ButtonArrestaLavorazione.Enabled = False
            Case StatusChiamata.APERTA_ASSEGNATA, StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE, StatusChiamata.APERTA_APPROVATA
                ButtonAvviaLavorazione.Enabled = True
                ButtonArrestaLavorazione.Enabled = False
            Case StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE, StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE_ASSEGNATA_IN_LAVORAZIONE, StatusChiamata.APERTA_APPROVATA
                ButtonAvviaLavorazione.Enabled = False
                ButtonArrestaLavorazione.Enabled = True
        End Select
    End Sub
    ''' <summary>
    ''' Warns that the assignment, and work if in progress, will be revoked, then clears that state
    ''' locally. It disables the assignment and work buttons, takes the selector's current choice as
    ''' the new baseline and marks the control stale. No database call is made here.
    ''' </summary>
    Private Sub VisualizzaAvvisoDisassegnazioneChiamataPerGruppoSupportoModificatoONonPiùAutorizzato()
        ' In-progress work takes precedence over a plain assignment; a call with neither gets no
        ' message but is still cleared.
        If SwChiamataInLavorazione_internal = True Then
            MsgBox(My.Resources.A_causa_del_cambio_del_gruppo_di_supporto_la_lavorazione_sarà_arrestata_l_assegnazione_sarà_revocata_e_il_ticket_sarà_riassegnato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        ElseIf SwChiamataAssegnata_internal = True Then
            MsgBox(My.Resources.A_causa_del_cambio_del_gruppo_di_supporto_l_assegnazione_sarà_revocata_e_il_ticket_sarà_riassegnato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If
        ' The flags are cleared only after the message was chosen, since the choice depends on
        ' them.
        SwChiamataAssegnata_internal = False
        LabelDescrizioneOperatoreAssegnato.Text = ""
        LabelDataAssegnazione.Text = ""
        LabelLoginOperatoreAssegnazione.Text = ""
        ButtonAssegnaChiamata.Enabled = False
        ButtonAssegnaChiamataAMeStesso.Enabled = False
        SIDTipoGruppoSupporto1Iniziale_internal = SIDTipoGruppoSupporto1Selezionato
        SIDTipoGruppoSupporto2Iniziale_internal = SIDTipoGruppoSupporto2Selezionato
        SIDGruppoSupportoIniziale_internal = SIDGruppoSupportoSelezionato
        SwControlloDaAggiornare_inherited = True
        SwChiamataInLavorazione_internal = False
        LabelDataLavorazione.Text = ""
        LabelStatoLavorazione.Text = ""
        ButtonAvviaLavorazione.Enabled = False
        ButtonArrestaLavorazione.Enabled = False
    End Sub
    ''' <summary>
    ''' Empty handler, bound to the combo's Load event.
    ''' </summary>
    Private Sub ImageComboBoxFiltroGruppiSupporto_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxFiltroGruppiSupporto.Load
    End Sub
    ''' <summary>
    ''' Passes the authorization kind stored in the selected entry's Tag to the selector, so it
    ''' lists groups authorized for that action. Changes made while the control is loading are
    ''' ignored.
    ''' </summary>
    Private Sub ImageComboBoxFiltroGruppiSupporto_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboBoxFiltroGruppiSupporto.SelectedIndexChanged
        Dim FiltroSelected As TipoAutorizzazioneGruppoSupporto
        Dim SwErroreGravePrecedente As Boolean = False
        If SwControlloInCaricamento_inherited = False Then
            ' The Tag is an Object set in Load to a TipoAutorizzazioneGruppoSupporto value and
            ' converted back here.
            FiltroSelected = ImageComboBoxFiltroGruppiSupporto.SelectedItem.Tag
            If SwErroreGravePrecedente = False Then
                ControlloSelezioneGruppoSupporto.CambiaTipoSelezioneGruppoSupporto(FiltroSelected)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the assignment dialog for this call's key. On True it marks the control stale and
    ''' calls the inherited state-change and notes-change routines, but does not re-render here
    ''' itself.
    ''' </summary>
    Private Sub ButtonAssegnaChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAssegnaChiamata.Click
        Dim FormAssegnazione As New FormAssegnazioneChiamata350
        If FormAssegnazione.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoChiamata_inherited, AnnoRiferimento_inherited, NumeroChiamata_inherited) = True Then
            SwControlloDaAggiornare_inherited = True
            EseguiEventoClasseBaseCambiaStatoChiamata()
            EseguiEventoClasseBaseListaNoteModificata()
        End If
    End Sub
    ''' <summary>
    ''' Take in charge: it first requires that the current operator's SID can be read, then asks for
    ''' work notes and a private flag. It calls SPChiamataAssegnaAMe_ASYNC with them between the
    ''' hourglass show and hide calls, then checks ErroreProcedura to decide between refreshing and
    ''' showing the error.
    ''' </summary>
    Private Sub ButtonAssegnaChiamataAMeStesso_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAssegnaChiamataAMeStesso.Click
        Dim FormInserimentoWorkinfo As New FormInserimentoWorkinfo350
        Dim NoteWorkinfo As String = ""
        Dim SwWorkinfoPrivato As Boolean = False
        If ModuliComuni_inherited.LeggiSIDOperatoreCorrente(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited) IsNot Nothing Then
            If FormInserimentoWorkinfo.ShowDialogConDati(NoteWorkinfo, SwWorkinfoPrivato, False) = True Then
                EseguiEventoClasseBaseMostraClessidra()
                LogiXSP_inherited.SPChiamataAssegnaAMe_ASYNC(NomeServer_inherited, NomeDatabase_inherited, False, SIDOrganizzazione_inherited, SIDTipoChiamata_inherited, AnnoRiferimento_inherited, NumeroChiamata_inherited, NoteWorkinfo, SwWorkinfoPrivato)
                EseguiEventoClasseBaseNascondiClessidra()
                ' On success the control is only marked stale, with the same inherited
                ' notifications as the assignment dialog.
                If LogiXSP_inherited.ErroreProcedura = False Then
                    SwControlloDaAggiornare_inherited = True
                    EseguiEventoClasseBaseCambiaStatoChiamata()
                    EseguiEventoClasseBaseListaNoteModificata()
                Else
                    MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            End If
        Else
            MsgBox(My.Resources.Errore_durante_la_lettura_dell_operatore_corrente, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub
    ''' <summary>
    ''' These three properties forward to the embedded selector. CaricaDatiTipoProblemaModificato
    ''' and the disassignment warning read them to detect and record a change of group.
    ''' </summary>
    Public ReadOnly Property SIDTipoGruppoSupporto1Selezionato() As Guid
        Get
            Return ControlloSelezioneGruppoSupporto.SIDTipoGruppoSupporto1Selezionato
        End Get
    End Property
    Public ReadOnly Property SIDTipoGruppoSupporto2Selezionato() As Guid
        Get
            Return ControlloSelezioneGruppoSupporto.SIDTipoGruppoSupporto2Selezionato
        End Get
    End Property
    Public ReadOnly Property SIDGruppoSupportoSelezionato() As Guid
        Get
            Return ControlloSelezioneGruppoSupporto.SIDGruppoSupportoSelezionato
        End Get
    End Property
    ''' <summary>
    ''' Asks for confirmation only when the call is still awaiting approval. UserResponse starts as
    ''' Yes, so every other status goes straight to ModificaStatoLavorazione.
    ''' </summary>
    Private Sub ButtonAvviaLavorazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAvviaLavorazione.Click
        Dim UserResponse As DialogResult = DialogResult.Yes
        If StatusChiamata_inherited = StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE Then
            UserResponse = MsgBox(My.Resources.Il_ticket_non_è_ancora_stato_approvato & ". " & My.Resources.Confermi_la_richiesta, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
        End If
        If UserResponse = DialogResult.Yes Then
            ModificaStatoLavorazione(True)
        End If
    End Sub
    ''' <summary>
    ''' Stop work shares the same path as start work, with False as the start flag.
    ''' </summary>
    Private Sub ButtonArrestaLavorazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonArrestaLavorazione.Click
        ModificaStatoLavorazione(False)
    End Sub
    ''' <summary>
    ''' Starts or stops work according to SwAvviaLavorazione. It requires an assigned call and
    ''' collects notes and a private flag. It then runs the work procedure and, on success,
    ''' confirms, reloads the work state, notifies the base class and re-renders.
    ''' </summary>
    Private Sub ModificaStatoLavorazione(ByVal SwAvviaLavorazione As Boolean)
        Dim FormInserimentoLavorazione As New FormInserimentoWorkinfo350
        Dim NoteLavorazione As String = ""
        Dim SwLavorazionePrivata As Boolean = False
        ' Uses the assigned flag from the last assignment load, or False after a disassignment
        ' warning.
        If SwChiamataAssegnata_internal = False Then
            MsgBox(My.Resources.La_chiamata_non_è_assegnata, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If
        If FormInserimentoLavorazione.ShowDialogConDati(NoteLavorazione, SwLavorazionePrivata, False) = True Then
            EseguiEventoClasseBaseMostraClessidra()
            LogiXSP_inherited.EseguiProcessoAScalare_SPChiamataLavora_ASYNC(NomeServer_inherited, NomeDatabase_inherited, SIDOrganizzazione_inherited, SIDTipoChiamata_inherited, AnnoRiferimento_inherited, NumeroChiamata_inherited, SwAvviaLavorazione, NoteLavorazione, SwLavorazionePrivata)
            EseguiEventoClasseBaseNascondiClessidra()
            ' On failure the error text is shown and nothing is reloaded, so labels and buttons
            ' keep their previous state.
            If LogiXSP_inherited.ErroreProcedura = True Then
                MsgBox(LogiXSP_inherited.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Exit Sub
            ElseIf SwAvviaLavorazione = True Then
                MsgBox(My.Resources.La_lavorazione_del_ticket_è_stata_avviata_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Else
                MsgBox(My.Resources.La_lavorazione_del_ticket_è_stata_arrestata_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            End If
            ' The work state is reloaded directly here. Because the control is marked stale just
            ' after, RenderizzaControllo then reloads all three states again and applies the
            ' status-based button rules.
            CaricaStatoLavorazioneChiamataDaDatabase()
            EseguiEventoClasseBaseCambiaStatoChiamata()
            EseguiEventoClasseBaseListaNoteModificata()
            SwControlloDaAggiornare_inherited = True
            RenderizzaControllo()
        End If
    End Sub
    ''' <summary>
    ''' A new group picked in the selector revokes assignment and work locally through the warning
    ''' routine, then forces a full reload. In that reload, unsaved selector changes blank all
    ''' fields and disable every action button.
    ''' </summary>
    Private Sub ControlloSelezioneGruppoSupporto_ValoriModificati() Handles ControlloSelezioneGruppoSupporto.ValoriModificati
        EseguiEventoClasseBaseValoriModificati()
        VisualizzaAvvisoDisassegnazioneChiamataPerGruppoSupportoModificatoONonPiùAutorizzato()
        SwControlloDaAggiornare_inherited = True
        RenderizzaControllo()
    End Sub
    ''' <summary>
    ''' Opens the approval dialog with the call key. On True it notifies the base class, marks the
    ''' control stale and re-renders, so the approval labels and buttons reflect the new status.
    ''' </summary>
    Private Sub ButtonApprovaODisapprova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApprovaODisapprova.Click
        Dim FormApprovazione As New FormApprovazioneChiamata350
        If FormApprovazione.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoChiamata_inherited, AnnoRiferimento_inherited, NumeroChiamata_inherited) = True Then
            EseguiEventoClasseBaseCambiaStatoChiamata()
            EseguiEventoClasseBaseListaNoteModificata()
            SwControlloDaAggiornare_inherited = True
            RenderizzaControllo()
        End If
    End Sub
    ''' <summary>
    ''' The current status decides the action: an approved call loses its approval, and a call
    ''' closed as not approved loses its disapproval. Any other status only shows a message. Each
    ''' procedure's Boolean result gates the confirmation, the notifications and the re-render.
    ''' </summary>
    Private Sub ButtonRimuoviApprovazioneODisapprovazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRimuoviApprovazioneODisapprovazione.Click
        If StatusChiamata_inherited = StatusChiamata.APERTA_APPROVATA Or StatusChiamata_inherited = StatusChiamata.APERTA_APPROVATA Or StatusChiamata_inherited = StatusChiamata.APERTA_APPROVATA Then
            If SPChiamataRimuoviApprovazione() = True Then
                MsgBox(My.Resources.L_approvazione_del_ticket_è_stata_rimossa, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                EseguiEventoClasseBaseCambiaStatoChiamata()
                EseguiEventoClasseBaseListaNoteModificata()
                SwControlloDaAggiornare_inherited = True
                RenderizzaControllo()
            End If
        ElseIf StatusChiamata_inherited = StatusChiamata.CHIUSA_NON_APPROVATA Then
            If SPChiamataRimuoviDisapprovazione() = True Then
                MsgBox(My.Resources.La_disapprovazione_del_ticket_è_stata_rimossa_e_il_ticket_è_stato_riaperto, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                ' Only the disapproval branch also calls the inherited values-modified routine,
                ' alongside the state-change and notes-change notifications.
                EseguiEventoClasseBaseValoriModificati()
                EseguiEventoClasseBaseCambiaStatoChiamata()
                EseguiEventoClasseBaseListaNoteModificata()
                SwControlloDaAggiornare_inherited = True
                RenderizzaControllo()
            End If
        Else
            MsgBox(My.Resources.Il_ticket_non_è_né_approvato_né_disapprovato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Empty click handlers for the three group labels and the filter label; they are bound to
    ''' events but do nothing.
    ''' </summary>
    Private Sub LabelGruppoSupporto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelGruppoSupporto.Click

    End Sub

    Private Sub LabelTipoGruppoSupporto2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelTipoGruppoSupporto2.Click

    End Sub

    Private Sub LabelTipoGruppoSupporto1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelTipoGruppoSupporto1.Click

    End Sub

    Private Sub LabelFiltroGruppiSupporto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelFiltroGruppiSupporto.Click

    End Sub

    ''' <summary>
    ''' Empty handler bound to the selector's Load event.
    ''' </summary>
    Private Sub ControlloSelezioneGruppoSupporto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlloSelezioneGruppoSupporto.Load

    End Sub
End Class
