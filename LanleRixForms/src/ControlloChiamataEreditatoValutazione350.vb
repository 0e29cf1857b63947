' A user control that shows whether one ticket has been evaluated, using the generic ticket
' control it inherits from. The ticket is identified by organization, ticket type, year and
' number. CaricaDati stores that key in the inherited fields, marks the control as needing a
' refresh and calls RenderizzaControllo. RenderizzaControllo reloads from the database only while
' the control is visible, initialized and marked for refresh. The load either shows the score,
' notes, evaluation date and evaluator login, or a warning label with the ButtonValuta button.
' Clicking the button opens the evaluation dialog; on confirmation the control raises the base
' change event and renders itself again.
Option Explicit On 

Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Public Class ControlloChiamataEreditatoValutazione350
    Inherits _ControlloChiamataGenerico

    'osservazione 20130329
    ' Aggiunti i campi "DataValutazione" e "LoginOperatoreValutazione"

    'osservazione 20130314
    'codice riprogrammato per "puntare" alla "StoricoChiamate"

    Dim Valutazione_internal As Byte
    Dim DataChiusura_internal As DateTime
    Dim DataValutazione_internal As DateTime
    Dim LoginOperatoreValutazione_internal As String
    Dim NoteValutazione_internal As String
    ''' <summary>
    ''' Filled from dbo.FNIsTicketEvaluable and dbo.FNIsTicketMissingEvaluation by the database
    ''' load; they stay False when no row matches.
    ''' </summary>
    Dim IsTicketEvaluable_internal As Boolean = False
    Dim IsTicketMissingEvaluation_internal As Boolean = False
    ''' <summary>
    ''' Set to GUID_NULLO when no row matches; the load uses it to pick the reason a ticket cannot
    ''' be evaluated.
    ''' </summary>
    Dim SIDFornitoreSupporto_internal As Guid

    ''' <summary>
    ''' InizializzaControllo must run before RenderizzaControllo, which shows
    ''' LabelControlloNonInizializzato if the control is not initialized. Setting
    ''' SwControlloDaAggiornare_inherited forces a database reload on this render.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal StatoChiamata As StatusChiamata)
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        Me.SwControlloDaAggiornare_inherited = True
        Me.SIDOrganizzazione_inherited = SIDOrganizzazione
        Me.SIDTipoChiamata_inherited = SIDTipoChiamata
        Me.AnnoRiferimento_inherited = AnnoRiferimento
        Me.NumeroChiamata_inherited = NumeroChiamata
        Me.StatusChiamata_inherited = StatoChiamata
        RenderizzaControllo()
    End Sub

    ''' <summary>
    ''' The base render runs first. SwControlloInCaricamento_inherited is True only while this
    ''' render runs. Renders without the refresh flag reuse what is already on screen, so they do
    ''' not query the database.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()
        MyBase.RenderizzaControllo()
        If Me.SwControlloVisibile_inherited = True Then
            Me.SwControlloInCaricamento_inherited = True
            If Not (Me.SwControlloInizializzato_inherited) Then
                Me.LabelControlloNonInizializzato.Visible = True
            Else
                If Me.SwDebug_inherited = True Then
                    MsgBox("Render! " & Me.Name)
                End If
                If Me.SwControlloDaAggiornare_inherited = True Then
                    'qui c'è codice specifico di questo controllo ereditato

                    CaricaStatoValutazioneChiamataDaDatabase()

                    ' The flag is cleared even when the load showed an error, so later renders
                    ' retry only after CaricaDati or a confirmed evaluation sets it again.
                    SwControlloDaAggiornare_inherited = False
                End If
            End If
            Me.SwControlloInCaricamento_inherited = False
        End If

    End Sub

    ''' <summary>
    ''' Texts come from resources at load time. The two description labels are made transparent.
    ''' </summary>
    Private Sub ControlloChiamataEreditatoValutazione350_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        LabelDescrizioneNoteValutazione.BackColor = Color.Transparent
        LabelDescrizioneDataValutazione.BackColor = Color.Transparent

    End Sub

    ''' <summary>
    ''' ButtonValuta.Text set here can later be replaced by the load with Valuta_comunque.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.ButtonValuta.Text = My.Resources.Valuta
        Me.LabelDescrizioneNoteValutazione.Text = My.Resources.Note_valutazione
        Me.LabelDescrizioneDataValutazione.Text = My.Resources.Data_valutazione
    End Sub

    ''' <summary>
    ''' Reads the ticket's evaluation state and switches the panel between the evaluated view and
    ''' the warning view. It tries three sources in turn and stops at the first query that runs
    ''' without an exception.
    ''' </summary>
    Public Sub CaricaStatoValutazioneChiamataDaDatabase()
        Dim SqlCnt As SqlConnection
        Dim SqlCmd As SqlCommand
        Dim SqlDtr As SqlDataReader = Nothing

        Dim SwErrore As Boolean
        Dim MessaggioErrore As String = ""
        Dim qs As String = ""
        Dim qsTicketNotClosedYet As String = ""
        Dim qsNotMyTicket As String = ""

        ' The connection string uses only the inherited server and database names.
        SqlCnt = New SqlConnection(LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))
        Try
            SqlCnt.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        ' If the connection cannot be opened, the error message is shown and the panel keeps its
        ' previous contents.
        If SwErrore = False Then
            ' The key values are concatenated into the SQL text, with the Guids quoted. The reader
            ' below takes the eight columns by position 0 to 7, so the column order must stay the
            ' same in all three queries.
            qs = "Select DataChiusura, SIDFornitoreSupporto, Valutazione, NoteValutazione, DataValutazione, suser_sname(SIDOperatoreValutazione),"
            qs = qs + "   dbo.FNIsTicketEvaluable(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata),"
            qs = qs + "   dbo.FNIsTicketMissingEvaluation(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
            qs = qs + " from StoricoChiamate"
            qs = qs + " where SIDOrganizzazione = '" + Me.SIDOrganizzazione_inherited.ToString + "'"
            qs = qs + "   and SIDTipoChiamata = '" & Me.SIDTipoChiamata_inherited.ToString & "'"
            qs = qs + "   and AnnoRiferimento = " & Me.AnnoRiferimento_inherited.ToString
            qs = qs + "   and NumeroChiamata = " & Me.NumeroChiamata_inherited.ToString

            ' Same columns from VWListOfTicketsAssignedToMyGroups. This query runs only if the
            ' StoricoChiamate query throws.
            qsTicketNotClosedYet = "Select DataChiusura, SIDFornitoreSupporto, Valutazione, NoteValutazione, DataValutazione, suser_sname(SIDOperatoreValutazione),"
            qsTicketNotClosedYet = qsTicketNotClosedYet + "   dbo.FNIsTicketEvaluable(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata),"
            qsTicketNotClosedYet = qsTicketNotClosedYet + "   dbo.FNIsTicketMissingEvaluation(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
            qsTicketNotClosedYet = qsTicketNotClosedYet + " from VWListOfTicketsAssignedToMyGroups"
            qsTicketNotClosedYet = qsTicketNotClosedYet + " where SIDOrganizzazione = '" + Me.SIDOrganizzazione_inherited.ToString + "'"
            qsTicketNotClosedYet = qsTicketNotClosedYet + "   and SIDTipoChiamata = '" & Me.SIDTipoChiamata_inherited.ToString & "'"
            qsTicketNotClosedYet = qsTicketNotClosedYet + "   and AnnoRiferimento = " & Me.AnnoRiferimento_inherited.ToString
            qsTicketNotClosedYet = qsTicketNotClosedYet + "   and NumeroChiamata = " & Me.NumeroChiamata_inherited.ToString

            ' Same columns from VWListOfTicketsAssignedToMe. This is the last source, tried only
            ' if both earlier queries throw.
            qsNotMyTicket = "Select DataChiusura, SIDFornitoreSupporto, Valutazione, NoteValutazione, DataValutazione, suser_sname(SIDOperatoreValutazione),"
            qsNotMyTicket = qsNotMyTicket + "   dbo.FNIsTicketEvaluable(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata),"
            qsNotMyTicket = qsNotMyTicket + "   dbo.FNIsTicketMissingEvaluation(SIDOrganizzazione, SIDTipoChiamata, AnnoRiferimento, NumeroChiamata)"
            qsNotMyTicket = qsNotMyTicket + " from VWListOfTicketsAssignedToMe"
            qsNotMyTicket = qsNotMyTicket + " where SIDOrganizzazione = '" + Me.SIDOrganizzazione_inherited.ToString + "'"
            qsNotMyTicket = qsNotMyTicket + "   and SIDTipoChiamata = '" & Me.SIDTipoChiamata_inherited.ToString & "'"
            qsNotMyTicket = qsNotMyTicket + "   and AnnoRiferimento = " & Me.AnnoRiferimento_inherited.ToString
            qsNotMyTicket = qsNotMyTicket + "   and NumeroChiamata = " & Me.NumeroChiamata_inherited.ToString

            SqlCmd = New SqlCommand(qs, SqlCnt)

            Try
                SqlDtr = SqlCmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            ' Only an exception moves on to the next source. A query that runs but returns no rows
            ' is kept, and the panel then falls back to the empty values. SwErrore is reset before
            ' each attempt, so MessaggioErrore ends up holding the last failure.
            If SwErrore Then
                SwErrore = False
                SqlCmd = New SqlCommand(qsTicketNotClosedYet, SqlCnt)

                Try
                    SqlDtr = SqlCmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MessaggioErrore = ex.Message
                End Try

                If SwErrore Then
                    SwErrore = False
                    SqlCmd = New SqlCommand(qsNotMyTicket, SqlCnt)

                    Try
                        SqlDtr = SqlCmd.ExecuteReader()
                    Catch ex As Exception
                        SwErrore = True
                        MessaggioErrore = ex.Message
                    End Try
                End If
            End If

            If SwErrore = False Then
                With SqlDtr
                    Dim i As Integer

                    ' If no row matches, the _internal fields are reset to their empty values, and
                    ' the panel is drawn from those values.
                    If .HasRows Then
                        ' Only the first row is used.
                        .Read()

                        i = 0
                        Try
                            ' GetDateTime throws on a NULL column. The Catch turns NULL into
                            ' DATA_DUMMY, which means no closing date.
                            DataChiusura_internal = .GetDateTime(i)
                        Catch
                            DataChiusura_internal = DATA_DUMMY
                        End Try

                        i = i + 1
                        SIDFornitoreSupporto_internal = .GetGuid(i)

                        i = i + 1
                        Try
                            ' A NULL score becomes 0.
                            Valutazione_internal = .GetByte(i)
                        Catch
                            Valutazione_internal = 0
                        End Try

                        i = i + 1
                        Try
                            ' The notes go straight into the text box, trimmed; NULL becomes an
                            ' empty string.
                            TextBoxNoteValutazione.Text = .GetString(i).Trim
                        Catch
                            TextBoxNoteValutazione.Text = ""
                        End Try

                        i = i + 1
                        Try
                            DataValutazione_internal = .GetDateTime(i)
                        Catch
                            DataValutazione_internal = DATA_DUMMY
                        End Try
                        i = i + 1
                        ' The login is read only when an evaluation date exists. If the date
                        ' exists but the login is NULL, it shows as "---\---"; with no date, it is
                        ' empty.
                        If DataValutazione_internal <> DATA_DUMMY Then
                            Try
                                LoginOperatoreValutazione_internal = .GetString(i).Trim
                            Catch
                                LoginOperatoreValutazione_internal = "---\---"
                            End Try
                        Else
                            LoginOperatoreValutazione_internal = ""
                        End If

                        i = i + 1
                        IsTicketEvaluable_internal = .GetBoolean(i)

                        i = i + 1
                        IsTicketMissingEvaluation_internal = .GetBoolean(i)
                    Else
                        ' With no matching row every value is reset. The warning view then shows
                        ' the "not yet closed" message with the button disabled.
                        DataChiusura_internal = DATA_DUMMY
                        SIDFornitoreSupporto_internal = GUID_NULLO
                        Valutazione_internal = 0
                        TextBoxNoteValutazione.Text = ""
                        DataValutazione_internal = DATA_DUMMY
                        LoginOperatoreValutazione_internal = ""
                        IsTicketEvaluable_internal = False
                        IsTicketMissingEvaluation_internal = False
                    End If

                    ' The reader is closed here, before the connection is closed further down.
                    .Close()
                End With

                ' A DATA_DUMMY evaluation date means the ticket has not been evaluated. Example:
                ' evaluable and still missing its evaluation gives an enabled button labelled
                ' Valuta and a "not yet evaluated" message. Evaluable but no longer missing gives
                ' an enabled button labelled Valuta_comunque and a "time expired" message.
                If DataValutazione_internal = DATA_DUMMY Then
                    Me.ButtonValuta.Enabled = False
                    If IsTicketEvaluable_internal Then
                        Me.ButtonValuta.Enabled = True
                        If IsTicketMissingEvaluation_internal Then
                            Me.LabelAvvisoMancanzaDiValutazione.Text = My.Resources.Il_ticket_non_è_stato_ancora_valutato
                            Me.ButtonValuta.Text = My.Resources.Valuta
                        Else
                            Me.LabelAvvisoMancanzaDiValutazione.Text = My.Resources.Il_tempo_disponibile_per_valutare_il_ticket_è_terminato
                            Me.ButtonValuta.Text = My.Resources.Valuta_comunque
                        End If
                    Else
                        ' For a ticket that is not evaluable, the reason is checked in order: no
                        ' closing date first, then no support supplier, then a contract that does
                        ' not allow evaluation.
                        Me.ButtonValuta.Enabled = False
                        If DataChiusura_internal = DATA_DUMMY Then
                            Me.LabelAvvisoMancanzaDiValutazione.Text = My.Resources.Il_ticket_non_è_valutabile_perché_non_è_stato_ancora_chiuso
                        ElseIf SIDFornitoreSupporto_internal = GUID_NULLO Then
                            Me.LabelAvvisoMancanzaDiValutazione.Text = My.Resources.Il_ticket_non_è_valutabile_perché_l_organizzazione_non_consente_la_valutazione_dei_ticket_senza_contratto
                        Else
                            Me.LabelAvvisoMancanzaDiValutazione.Text = My.Resources.Il_ticket_non_è_valutabile_perché_il_contratto_non_consente_la_valutazione_dei_ticket
                        End If
                    End If
                    Me.LabelAvvisoMancanzaDiValutazione.Visible = True
                    Me.ButtonValuta.Visible = True

                    ' In the warning view every control of the evaluated view is hidden.
                    Me.ControlloValutazioneChiamata.Visible = False
                    Me.LabelValutazione.Visible = False
                    Me.LabelDescrizioneNoteValutazione.Visible = False
                    Me.TextBoxNoteValutazione.Visible = False
                    Me.LabelDescrizioneDataValutazione.Visible = False
                    Me.LabelDataValutazione.Visible = False
                    Me.LabelLoginOperatoreValutazione.Visible = False
                Else
                    ' An evaluation exists, so the warning and the button are hidden and the
                    ' recorded evaluation is shown.
                    Me.LabelAvvisoMancanzaDiValutazione.Visible = False
                    Me.ButtonValuta.Visible = False

                    Me.ControlloValutazioneChiamata.Visible = True
                    Me.LabelValutazione.Visible = True
                    Me.LabelDescrizioneNoteValutazione.Visible = True
                    Me.TextBoxNoteValutazione.Visible = True
                    Me.LabelDescrizioneDataValutazione.Visible = True
                    Me.LabelDataValutazione.Visible = True
                    Me.LabelLoginOperatoreValutazione.Visible = True

                    Me.ControlloValutazioneChiamata.CaricaDati(Valutazione_internal, True, True)

                    ' A stored score of 8 is shown as "8/10".
                    Me.LabelValutazione.Text = CStr(Valutazione_internal) + "/10"
                    ' The date uses the inherited short date-time format.
                    Me.LabelDataValutazione.Text = Format(DataValutazione_internal, Me.FormatoDataOraBreve_inherited)
                    Me.LabelLoginOperatoreValutazione.Text = LoginOperatoreValutazione_internal

                End If

            Else
                ' The message comes from the last query attempted. The connection is still closed
                ' below.
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            SqlCnt.Close()
        Else
            ' The connection failed to open, so there is nothing to close.
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Opens FormInserimentoValutazione350 with the same connection data and ticket key. The
    ''' control changes only when the dialog returns True.
    ''' </summary>
    Private Sub ButtonValuta_Click(sender As Object, e As EventArgs) Handles ButtonValuta.Click
        Dim F As New FormInserimentoValutazione350

        If F.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDTipoChiamata_inherited, Me.AnnoRiferimento_inherited, Me.NumeroChiamata_inherited) Then
            ' The base state-change event is raised before the reload. The refresh flag then makes
            ' RenderizzaControllo query the database again, so the panel switches to the evaluated
            ' view.
            Me.EseguiEventoClasseBaseCambiaStatoChiamata()
            'lo stato di valutazione può essere cambiato
            Me.SwControlloDaAggiornare_inherited = True
            RenderizzaControllo()
        End If
    End Sub

End Class
