' A Windows Forms user control for the closing stage of a support call. It shows the completion
' percentage on a track bar, the solution types through an embedded selection control, and the
' closing notes, date and operator read from the database. CaricaDati stores the call's keys and
' status and then calls RenderizzaControllo, which rebuilds the content only while the control is
' visible, initialised and flagged through SwControlloDaAggiornare_inherited. Status changes from
' the host come through CaricaDatiStatoChiamataModificato, which re-renders. The close and reopen
' buttons act on the call and then raise base class events so the host can reload, and the call
' status decides which buttons and whether the track bar are enabled.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.LogiXSP
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.ModuloFunzioni

Public Class ControlloChiamataEreditatoTipoSoluzione350
    Inherits _ControlloChiamataGenerico

    '= Variabile in lettura = = = = = = = = = = = = = = = = = = = = = = = = =
    Private SIDTipoProblema1_internal As Guid
    Private SIDTipoProblema2_internal As Guid
    Private SIDTipoProblema3_internal As Guid

    '= Variabile in lettura e scrittura = = = = = = = = = = = = = = = = = = 
    Private SIDTipoSoluzione1Iniziale_internal As Guid
    Private SIDTipoSoluzione2Iniziale_internal As Guid
    Private SIDTipoSoluzione3Iniziale_internal As Guid
    ''' <summary>
    ''' DATA_DUMMY here means the call has no closing date, which decides between the Chiudi and
    ''' Modifica captions of the close button.
    ''' </summary>
    Private DataChiusura_internal As Date
    ''' <summary>
    ''' Closing operator login: empty when there is no closing date, and ---\--- when the date
    ''' exists but the login column cannot be read.
    ''' </summary>
    Private LoginOperatoreChiusura_internal As String
    Private SwStoppaMessaggiDiErroreSuccessivi_internal As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    '= Metodi pubblici = = = = = = = = = = = = = = = = = = = = = = = = = = =
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal StatusChiamata As StatusChiamata, ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid, ByVal PercentualeCompletamento As Byte)
        ' Connection settings go in first. The flag then makes RenderizzaControllo rebuild the
        ' content instead of skipping it.
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        SwControlloDaAggiornare_inherited = True

        '= Variabile in lettura = = = = = = = = = = = = = = = = = = = = = = = = 
        SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDTipoChiamata_inherited = SIDTipoChiamata
        AnnoRiferimento_inherited = AnnoRiferimento
        NumeroChiamata_inherited = NumeroChiamata
        StatusChiamata_inherited = StatusChiamata
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3

        '= Variabile in lettura e scrittura = = = = = = = = = = = = = = = = = = 
        If PercentualeCompletamento > TrackBarPercentualeCompletamento.Maximum Then
            TrackBarPercentualeCompletamento.Value = TrackBarPercentualeCompletamento.Maximum
        Else
            TrackBarPercentualeCompletamento.Value = PercentualeCompletamento
        End If
        LabelPercentualeCompletamento.Text = TrackBarPercentualeCompletamento.Value & "%"

        ' Rendering comes after all keys are stored, because it queries the database with them.
        RenderizzaControllo()
        SwStoppaMessaggiDiErroreSuccessivi_internal = False
    End Sub
    ''' <summary>
    ''' Called when the call status changes elsewhere. The status is replaced and a reload is
    ''' forced, so the button states and the selector's authorisation follow the new status.
    ''' </summary>
    Public Overrides Sub CaricaDatiStatoChiamataModificato(ByVal NuovoStatoChiamata As StatusChiamata)
        MyBase.CaricaDatiStatoChiamataModificato(NuovoStatoChiamata)
        StatusChiamata_inherited = NuovoStatoChiamata
        SwControlloDaAggiornare_inherited = True
        RenderizzaControllo()
    End Sub

    '= Gestione degli Eventi = = = = = = = = = = = = = = = = = = = = = = = =

    Private Sub ControlloChiamataEreditatoTipoSoluzione350_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Captions come from resources before the tab order is set.
        GlobalizzaControlli()

        '= Assegnamento proprietà labels = = = = = = = = = = = = = = = = = = =
        LabelDescrizionePercentualeCompletamento.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneTipoSoluzione.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneDataChiusura.BackColor = System.Drawing.Color.Transparent

        '= Tab Index = = = = = = = = = = = = = = = = = = = = = = = = = = = = = =
        Dim TabIndexCounter As Integer = 0
        TrackBarPercentualeCompletamento.TabIndex = TabIndexCounter
        TabIndexCounter = TabIndexCounter + 1
        ControlloSelezioneTipoSoluzione.TabIndex = TabIndexCounter
        TabIndexCounter = TabIndexCounter + 1

        TextBoxNoteSoluzione.TabIndex = TabIndexCounter

        TabIndexCounter = TabIndexCounter + 1


        ButtonChiudiChiamata.TabIndex = TabIndexCounter
        TabIndexCounter = TabIndexCounter + 1


        Riapri.TabIndex = TabIndexCounter
    End Sub
    ''' <summary>
    ''' Sets label and button captions from resource strings; called from the Load handler.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        LabelDescrizionePercentualeCompletamento.Text = My.Resources.Percentuale_completamento
        LabelDescrizioneTipoSoluzione.Text = My.Resources.Tipo_soluzione
        LabelDescrizioneDataChiusura.Text = My.Resources.Data_chiusura
        Riapri.Text = My.Resources.Riapri
    End Sub
    ''' <summary>
    ''' Does nothing while the control is hidden. The loading flag stays raised for the whole pass,
    ''' so track bar scrolling during a render is not taken as a user edit. Content is rebuilt only
    ''' when SwControlloDaAggiornare_inherited is set.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()
        MyBase.RenderizzaControllo()
        If SwControlloVisibile_inherited = True Then
            SwControlloInCaricamento_inherited = True

            If Not SwControlloInizializzato_inherited Then
                LabelControlloNonInizializzato.Visible = True
            Else
                LabelControlloNonInizializzato.Visible = False

                If SwControlloDaAggiornare_inherited Then
                    If SwDebug_inherited Then
                        MsgBox("Render! " & Me.Name)
                    End If

                    SwStoppaMessaggiDiErroreSuccessivi_internal = False

                    ' A disapproved call loads the selector with the DISAPPROVAZIONE authorisation
                    ' and every other status uses CHIUSURA; in both cases the selector is
                    ' configured as DISABLED.
                    Select Case StatusChiamata_inherited
                        Case StatusChiamata.CHIUSA_NON_APPROVATA
                            'la chiamata è stata disapprovata per il motivo specificato nella soluzione; adesso il tecnico
                            'dovrà correggere il problema e modificare la soluzione
                            ControlloSelezioneTipoSoluzione.CaricaDatiConChiamata(TipoConfigurazioneControllo.DISABLED, True, True, TipoAutorizzazioneTipoSoluzione.DISAPPROVAZIONE, True, True, NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited,
                                                                                      SIDOrganizzazione_inherited, SIDTipoChiamata_inherited, AnnoRiferimento_inherited, NumeroChiamata_inherited)
                        Case Else
                            ControlloSelezioneTipoSoluzione.CaricaDatiConChiamata(TipoConfigurazioneControllo.DISABLED, True, True, TipoAutorizzazioneTipoSoluzione.CHIUSURA, True, True, NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited,
                                                                                      SIDOrganizzazione_inherited, SIDTipoChiamata_inherited, AnnoRiferimento_inherited, NumeroChiamata_inherited)

                    End Select
                    ' The steps after the selector are: track bar enablement, selector forced to
                    ' DISABLED, closing data read from the database (which also sets the close
                    ' button caption), then button enablement from the status.
                    ControlloSelezioneTipoSoluzione.Renderizza()

                    ConfiguraTrackBarPercentualeCompletamento()
                    ConfiguraControlloSelezioneTipiSoluzione()
                    CaricaStatoChiusuraChiamataDaDatabase()
                    ConfiguraBottoniChiusura()
                End If
            End If

            SwControlloInCaricamento_inherited = False
        End If
    End Sub
    Private Sub ConfiguraTrackBarPercentualeCompletamento()
        ' Select Case runs only the first Case that lists the status, so a value named in several
        ' Cases follows the earliest one. INDEFINITO and APERTA_SOSPESA therefore enable the track
        ' bar, while ANNULLATA, CHIUSA and CHIUSA_NON_APPROVATA disable it.
        Select Case StatusChiamata_inherited
            Case StatusChiamata.APERTA, StatusChiamata.APERTA_ASSEGNATA, StatusChiamata.INDEFINITO, StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE, StatusChiamata.APERTA_SOSPESA, StatusChiamata.APERTA_SOSPESA, StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE, StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE, StatusChiamata.INDEFINITO
                TrackBarPercentualeCompletamento.Enabled = True
            Case StatusChiamata.INDEFINITO, StatusChiamata.ANNULLATA, StatusChiamata.CHIUSA, StatusChiamata.CHIUSA, StatusChiamata.CHIUSA, StatusChiamata.CHIUSA, StatusChiamata.APERTA_SOSPESA, StatusChiamata.APERTA_SOSPESA, StatusChiamata.CHIUSA_NON_APPROVATA, StatusChiamata.CHIUSA
                TrackBarPercentualeCompletamento.Enabled = False
            Case Else
                TrackBarPercentualeCompletamento.Enabled = False
        End Select
    End Sub
    ''' <summary>
    ''' Whatever the status, the selector stays read-only in this control.
    ''' </summary>
    Private Sub ConfiguraControlloSelezioneTipiSoluzione()
        ControlloSelezioneTipoSoluzione.TipoConfigurazione = TipoConfigurazioneControllo.DISABLED
    End Sub
    ''' <summary>
    ''' Reads the first row matching the call's four keys and fills the solution types, notes,
    ''' closing date and closing login, then sets the labels and the close button caption. It is
    ''' public, so the host can refresh the closing data without a full render.
    ''' </summary>
    Public Sub CaricaStatoChiusuraChiamataDaDatabase()
        Dim cn As SqlClient.SqlConnection
        Dim RecordSet As SqlDataReader = Nothing
        Dim CommandSQL As SqlCommand
        Dim SwErrore As Boolean
        Dim ErrorMsg As String = ""
        Dim SQL As String = ""
        Dim SQLAltroAmministratore As String = ""
        Dim SQLMioTicket As String = ""

        ' If opening fails the error flag stays set and the rest of the method is skipped: no
        ' message is shown and the previous values are kept.
        cn = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            cn.Open()
        Catch ex As Exception
            SwErrore = True
            ErrorMsg = ex.Message
        End Try

        If Not SwErrore Then
            ' All three queries select the same six columns in the same order, so the reading code
            ' below works for whichever one succeeds. suser_sname turns the stored operator
            ' security id into a login name.
            SQL = "Select SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3,"
            SQL &= "   NoteSoluzione, DataChiusura, suser_sname(SIDOperatoreChiusura)"
            SQL &= " from StoricoChiamate"
            SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SQL &= "   and SIDTipoChiamata = @SIDTipoChiamata"
            SQL &= "   and AnnoRiferimento = @AnnoRiferimento"
            SQL &= "   and NumeroChiamata = @NumeroChiamata"

            SQLAltroAmministratore = "Select SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3,"
            SQLAltroAmministratore &= "   NoteSoluzione, DataChiusura, suser_sname(SIDOperatoreChiusura)"
            SQLAltroAmministratore &= " from VWListOfTicketsAssignedToMyGroups"
            SQLAltroAmministratore &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLAltroAmministratore &= "   and SIDTipoChiamata = @SIDTipoChiamata"
            SQLAltroAmministratore &= "   and AnnoRiferimento = @AnnoRiferimento"
            SQLAltroAmministratore &= "   and NumeroChiamata = @NumeroChiamata"

            SQLMioTicket = "Select SIDTipoSoluzione1, SIDTipoSoluzione2, SIDTipoSoluzione3,"
            SQLMioTicket &= "   NoteSoluzione, DataChiusura, suser_sname(SIDOperatoreChiusura)"
            SQLMioTicket &= " from VWListOfTicketsAssignedToMe"
            SQLMioTicket &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLMioTicket &= "   and SIDTipoChiamata = @SIDTipoChiamata"
            SQLMioTicket &= "   and AnnoRiferimento = @AnnoRiferimento"
            SQLMioTicket &= "   and NumeroChiamata = @NumeroChiamata"

            ' Queries are tried in order: the history table, then the view of calls assigned to
            ' the user's groups, then the view of calls assigned to the user. A later query runs
            ' only if the previous one threw, and only the last error message is kept.
            CommandSQL = New SqlClient.SqlCommand(SQL, cn)
            ' Each new command needs its own copy of the four key parameters.
            AggiungiParametriChiamata(CommandSQL)
            Try
                RecordSet = CommandSQL.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                ErrorMsg = ex.Message
            End Try

            If SwErrore Then
                SwErrore = False
                CommandSQL = New SqlClient.SqlCommand(SQLAltroAmministratore, cn)
                AggiungiParametriChiamata(CommandSQL)
                Try
                    RecordSet = CommandSQL.ExecuteReader
                Catch ex As Exception
                    SwErrore = True
                    ErrorMsg = ex.Message
                End Try
            End If
            If SwErrore Then
                SwErrore = False
                CommandSQL = New SqlClient.SqlCommand(SQLMioTicket, cn)
                AggiungiParametriChiamata(CommandSQL)
                Try
                    RecordSet = CommandSQL.ExecuteReader
                Catch ex As Exception
                    SwErrore = True
                    ErrorMsg = ex.Message
                End Try
            End If

            If Not SwErrore Then
                With RecordSet
                    ' No matching row means no closing data, so every value falls back to its
                    ' empty marker.
                    If .HasRows Then
                        Dim ctr As Integer

                        .Read()
                        ctr = 0
                        ' Each column is read in its own Try, because the typed getters throw on a
                        ' null value. A null column becomes GUID_NULLO, an empty string or
                        ' DATA_DUMMY without affecting the other columns.
                        Try
                            SIDTipoSoluzione1Iniziale_internal = .GetGuid(ctr)
                        Catch ex As Exception
                            SIDTipoSoluzione1Iniziale_internal = GUID_NULLO
                        End Try
                        ctr = ctr + 1
                        Try
                            SIDTipoSoluzione2Iniziale_internal = .GetGuid(ctr)
                        Catch ex As Exception
                            SIDTipoSoluzione2Iniziale_internal = GUID_NULLO
                        End Try
                        ctr = ctr + 1
                        Try
                            SIDTipoSoluzione3Iniziale_internal = .GetGuid(ctr)
                        Catch ex As Exception
                            SIDTipoSoluzione3Iniziale_internal = GUID_NULLO
                        End Try
                        ctr = ctr + 1
                        Try
                            TextBoxNoteSoluzione.Text = .GetString(ctr)
                        Catch ex As Exception
                            TextBoxNoteSoluzione.Text = ""
                        End Try
                        ctr = ctr + 1
                        Try
                            DataChiusura_internal = .GetDateTime(ctr)
                        Catch ex As Exception
                            DataChiusura_internal = DATA_DUMMY
                        End Try
                        ' The login column is read only when a closing date exists. With no date
                        ' the login is emptied, so an open call never shows an operator.
                        If DataChiusura_internal <> DATA_DUMMY Then
                            ctr = ctr + 1
                            Try
                                LoginOperatoreChiusura_internal = .GetString(ctr).Trim
                            Catch ex As Exception
                                LoginOperatoreChiusura_internal = "---\---"
                            End Try
                            ctr = ctr + 1
                        Else
                            LoginOperatoreChiusura_internal = ""
                        End If
                    Else
                        SIDTipoSoluzione1Iniziale_internal = GUID_NULLO
                        SIDTipoSoluzione2Iniziale_internal = GUID_NULLO
                        SIDTipoSoluzione3Iniziale_internal = GUID_NULLO
                        TextBoxNoteSoluzione.Text = ""
                        DataChiusura_internal = DATA_DUMMY
                        LoginOperatoreChiusura_internal = ""
                    End If

                    .Close()
                    RecordSet = Nothing

                    ' DATA_DUMMY selects the Chiudi caption and clears the closing fields. A real
                    ' date selects Modifica and shows the date in the long date-time format, with
                    ' ---\--- when the login is blank.
                    If DataChiusura_internal = DATA_DUMMY Then
                        ButtonChiudiChiamata.Text = My.Resources.Chiudi
                        TextBoxNoteSoluzione.Text = ""
                        LabelDataChiusura.Text = ""
                        LabelLoginOperatoreChiusura.Text = ""
                    Else
                        ButtonChiudiChiamata.Text = My.Resources.Modifica
                        LabelDataChiusura.Text = Format(DataChiusura_internal, FormatoDataOraLunga_inherited)
                        If LoginOperatoreChiusura_internal.Trim = "" Then
                            LabelLoginOperatoreChiusura.Text = "---\---"
                        Else
                            LabelLoginOperatoreChiusura.Text = LoginOperatoreChiusura_internal
                        End If
                    End If
                End With
            Else
                ' Reached when all three queries failed: the closing fields are cleared and the
                ' last error message is shown.
                TextBoxNoteSoluzione.Text = ""
                LabelDataChiusura.Text = ""
                LabelLoginOperatoreChiusura.Text = ""
                MsgBox(ErrorMsg, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            cn.Close()
        End If
    End Sub
    ''' <summary>
    ''' Binds the four call keys that all three query texts use.
    ''' </summary>
    Private Sub AggiungiParametriChiamata(ByVal CommandSQL As SqlCommand)
        CommandSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
        CommandSQL.Parameters.AddWithValue("@SIDTipoChiamata", SIDTipoChiamata_inherited)
        CommandSQL.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimento_inherited)
        CommandSQL.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamata_inherited)
    End Sub
    ''' <summary>
    ''' The first matching Case wins. INDEFINITO, ANNULLATA and CHIUSA disable both buttons. Open,
    ''' assigned, in-progress and suspended calls can only be closed. A call awaiting approval
    ''' allows neither action, and a disapproved call can only be reopened.
    ''' </summary>
    Private Sub ConfiguraBottoniChiusura()
        Select Case StatusChiamata_inherited
            Case StatusChiamata.INDEFINITO, StatusChiamata.ANNULLATA, StatusChiamata.CHIUSA
                ButtonChiudiChiamata.Enabled = False
                Riapri.Enabled = False
            Case StatusChiamata.APERTA, StatusChiamata.APERTA_ASSEGNATA, StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE, StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE, StatusChiamata.INDEFINITO, StatusChiamata.INDEFINITO, StatusChiamata.APERTA_SOSPESA, StatusChiamata.APERTA_SOSPESA
                ButtonChiudiChiamata.Enabled = True
                Riapri.Enabled = False
            Case StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE, StatusChiamata.APERTA_SOSPESA, StatusChiamata.APERTA_SOSPESA
                ButtonChiudiChiamata.Enabled = False
                Riapri.Enabled = False
            Case StatusChiamata.CHIUSA, StatusChiamata.CHIUSA, StatusChiamata.CHIUSA, StatusChiamata.CHIUSA
                ButtonChiudiChiamata.Enabled = True
                Riapri.Enabled = True
            Case StatusChiamata.CHIUSA_NON_APPROVATA
                ButtonChiudiChiamata.Enabled = False
                Riapri.Enabled = True
            Case Else
                ButtonChiudiChiamata.Enabled = False
                Riapri.Enabled = False
        End Select
    End Sub
    ''' <summary>
    ''' Stores the new problem types only when the control is initialised; otherwise it shows the
    ''' not-initialised label. No render is triggered.
    ''' </summary>
    Public Overrides Sub CaricaDatiTipoProblemaModificato(ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid)
        MyBase.CaricaDatiTipoProblemaModificato(SIDTipoProblema1, SIDTipoProblema2, SIDTipoProblema3)

        If Not SwControlloInizializzato_inherited Then
            LabelControlloNonInizializzato.Visible = True
        Else
            SIDTipoProblema1_internal = SIDTipoProblema1
            SIDTipoProblema2_internal = SIDTipoProblema2
            SIDTipoProblema3_internal = SIDTipoProblema3
        End If
    End Sub

    ''' <summary>
    ''' Reads straight from the track bar, so it reflects unsaved user changes.
    ''' </summary>
    Public ReadOnly Property PercentualeCompletamento() As Byte
        Get
            Return TrackBarPercentualeCompletamento.Value
        End Get
    End Property

    ''' <summary>
    ''' When the base class reports unsaved changes, the user must first confirm losing them. The
    ''' closing dialog receives the call keys, and the status-change event is raised only when the
    ''' dialog returns True, so the host can reload with the new status.
    ''' </summary>
    Private Sub ButtonChiudiChiamata_Click(sender As Object, e As EventArgs) Handles ButtonChiudiChiamata.Click
        Dim ButtonPressed As New DialogResult
        Dim FormChiusuraChiamata As FormChiusuraChiamata350

        ButtonPressed = DialogResult.Yes
        FormChiusuraChiamata = New FormChiusuraChiamata350
        If SwAlcuniValoriModificatiSenzaSalvare_inherited Then
            ButtonPressed = MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Proseguendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
        End If
        If ButtonPressed = DialogResult.Yes Then
            If FormChiusuraChiamata.ShowDialogConDati(NomeServer_inherited, NomeDatabase_inherited, ConnectionTimeOut_inherited, SIDOrganizzazione_inherited, SIDTipoChiamata_inherited, AnnoRiferimento_inherited, NumeroChiamata_inherited) Then
                EseguiEventoClasseBaseCambiaStatoChiamata()
            End If
        End If
    End Sub
    Private Sub ButtonRiapriChiamata_Click(sender As Object, e As EventArgs) Handles Riapri.Click
        ' Closed calls are reopened through SPChiamataRiapri and disapproved ones through
        ' SPChiamataRimuoviDisapprovazione; any other status only shows a message.
        If StatusChiamata_inherited = StatusChiamata.CHIUSA Or StatusChiamata_inherited = StatusChiamata.CHIUSA Or StatusChiamata_inherited = StatusChiamata.CHIUSA Or StatusChiamata_inherited = StatusChiamata.CHIUSA Then
            If SPChiamataRiapri() Then
                ' After success the control is marked for reload and completion drops to 95, below
                ' the 100 that requires a closed call. The value, status and note-list events then
                ' go to the host in that order.
                SwControlloDaAggiornare_inherited = True
                TrackBarPercentualeCompletamento.Value = 95
                EseguiEventoClasseBaseValoriModificati()
                EseguiEventoClasseBaseCambiaStatoChiamata()
                EseguiEventoClasseBaseListaNoteModificata()
                MsgBox(My.Resources.Il_ticket_è_stato_riaperto_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            End If
        Else
            If StatusChiamata_inherited = StatusChiamata.CHIUSA_NON_APPROVATA Then
                If SPChiamataRimuoviDisapprovazione() Then
                    SwControlloDaAggiornare_inherited = True
                    TrackBarPercentualeCompletamento.Value = 95
                    EseguiEventoClasseBaseValoriModificati()
                    EseguiEventoClasseBaseCambiaStatoChiamata()
                    EseguiEventoClasseBaseListaNoteModificata()
                    MsgBox(My.Resources.Il_ticket_è_stato_riaperto_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                End If
            Else
                MsgBox(My.Resources.Il_ticket_non_è_in_uno_stato_compatibile_con_la_richiesta, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If
        End If
    End Sub

    Private Sub TrackBarPercentualeCompletamento_MouseLeave(sender As Object, e As EventArgs) Handles TrackBarPercentualeCompletamento.MouseLeave
    End Sub

    ''' <summary>
    ''' Acts only on scrolling outside a render. Reaching 100 is refused with a message and reset to
    ''' 95. The value is then snapped down to a multiple of the tick size by integer division: with
    ''' TickFrequency 10, 95 becomes 90 and 47 becomes 40.
    ''' </summary>
    Private Sub TrackBarPercentualeCompletamento_Scroll(sender As Object, e As EventArgs) Handles TrackBarPercentualeCompletamento.Scroll
        If Not SwControlloInCaricamento_inherited Then
            EseguiEventoClasseBaseValoriModificati()
            If TrackBarPercentualeCompletamento.Value >= 100 Then
                MsgBox(My.Resources.Per_impostare_la_percentuale_di_completamento_al_100_occorre_chiudere_il_ticket, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                TrackBarPercentualeCompletamento.Value = 95
            End If
            'allineo il valore al tick inferiore
            TrackBarPercentualeCompletamento.Value = (TrackBarPercentualeCompletamento.Value \ TrackBarPercentualeCompletamento.TickFrequency) * TrackBarPercentualeCompletamento.TickFrequency
        End If
    End Sub
    ''' <summary>
    ''' Fires for changes made by the user and by code alike, so the percentage label always matches
    ''' the track bar.
    ''' </summary>
    Private Sub TrackBarPercentualeCompletamento_ValueChanged(sender As Object, e As EventArgs) Handles TrackBarPercentualeCompletamento.ValueChanged
        LabelPercentualeCompletamento.Text = TrackBarPercentualeCompletamento.Value & "%"
    End Sub

    ''' <summary>
    ''' Returns the selection control's current choice, not the value loaded from the database.
    ''' </summary>
    Public ReadOnly Property SIDTipoSoluzione1() As Guid
        Get
            Return ControlloSelezioneTipoSoluzione.SIDTipoSoluzione1Selezionato
        End Get
    End Property
    Public ReadOnly Property SIDTipoSoluzione2() As Guid
        Get
            Return ControlloSelezioneTipoSoluzione.SIDTipoSoluzione2Selezionato
        End Get
    End Property
    Public ReadOnly Property SIDTipoSoluzione3() As Guid
        Get
            Return ControlloSelezioneTipoSoluzione.SIDTipoSoluzione3Selezionato
        End Get
    End Property
End Class
