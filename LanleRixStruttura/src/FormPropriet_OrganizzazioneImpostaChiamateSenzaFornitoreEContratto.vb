' Shows a modal dialog that reads one organization's ticket options (eleven flag and minute
' columns of Organizzazioni) and writes them back through a stored-procedure helper.
' ShowDialogConDati stores the connection details, builds the helper and calls CaricaDati while a
' loading flag keeps the change handlers quiet, then opens the form, whose Load event sets
' captions and tab order. Change handlers mark the form as modified and call
' ControllaVisualizzazioneControlli, which enables each minute field only when its option is on.
' ButtonOK runs ValidazioneCampi and then the save, and FormClosing asks before unsaved edits are
' dropped.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports LanleRix.StoredProcedures

Public Class FormProprietàOrganizzazioneImpostaChiamateSenzaFornitoreEContratto
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Int16
    Private SIDOrganizzazione_internal As System.Guid
    ''' <summary>
    ''' True only while ShowDialogConDati is filling the controls, so the CheckedChanged and
    ''' ValueChanged events raised by that filling are not taken as user edits.
    ''' </summary>
    Private SwFinestraInCaricamento_internal As Boolean = False
    ''' <summary>
    ''' Set by any change handler once loading is over, and cleared only after a successful save, so
    ''' FormClosing knows whether to ask before discarding.
    ''' </summary>
    Private SwValoriModificati_internal As Boolean = False
    ''' <summary>
    ''' Helper that builds the connection string and runs the save procedure, and reports its
    ''' failure through ErroreProcedura and DescrizioneErrore. It is created once per dialog with
    ''' the timeout given by the caller.
    ''' </summary>
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP

    ''' <summary>
    ''' Entry point for callers: the form needs server, database, timeout and organization set
    ''' before CaricaDati, because CaricaDati reads these fields to connect and to pick the row.
    ''' </summary>
    Public Sub ShowDialogConDati(NomeServer As String, NomeDataBase As String, ConnectionTimeOut As Int16, SIDOrganizzazione As System.Guid)
        ' Raised before any control is touched, so setting Checked and Value in CaricaDati does
        ' not set SwValoriModificati_internal and the dialog opens as unmodified.
        SwFinestraInCaricamento_internal = True

        NomeServer_internal = NomeServer
        NomeDataBase_internal = NomeDataBase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazione

        ' Built before CaricaDati, which needs it for the connection string.
        LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        CaricaDati()

        ' Cleared before ShowDialog so that, from this point, every change the user makes counts
        ' as an edit.
        SwFinestraInCaricamento_internal = False


        ' The Load event runs here, after CaricaDati, so captions and tab order are set on
        ' controls that already hold the loaded values.
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Runs for every way of closing: ButtonAnnulla, the window's close box, and ButtonOK after a
    ''' save. Answering No to the prompt sets e.Cancel and keeps the dialog open with the edits
    ''' intact.
    ''' </summary>
    Private Sub FormProprietàOrganizzazioneImpostaChiamateSenzaContratto_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SwValoriModificati_internal Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub FormProprietàOrganizzazioneImpostaChiamateSenzaContratto_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        ' Transparent labels take the colour of whatever they sit on.
        LabelMinutiPerRiaperturaChiamataUtente.BackColor = Color.Transparent
        LabelMinutiLavoratiValoreMassimo.BackColor = Color.Transparent
        LabelMinutiPerValutazioneChiamataUtente.BackColor = Color.Transparent
        LabelMinutiPerValutazioneChiamataUtente.BackColor = Color.Transparent
        LabelMinutiPerAnnullamentoChiamataUtente.BackColor = Color.Transparent

        ' Gives consecutive tab positions in reading order, from 0 for the first group box up to
        ' 16 for ButtonAnnulla, so Tab moves group by group with each option before its minute
        ' field.
        Dim intTabIndex As Integer = 0
        GroupBoxSospensioneChiamate.TabIndex = intTabIndex : intTabIndex += 1
        CheckBoxConsentiSospensioneChiamate.TabIndex = intTabIndex : intTabIndex += 1
        CheckBoxConsentiChiamateDipendenti.TabIndex = intTabIndex : intTabIndex += 1
        CheckBoxConsentiRiaperturaChiamate.TabIndex = intTabIndex : intTabIndex += 1
        NumericUpDownMinutiRiaperturaChiamataUtente.TabIndex = intTabIndex : intTabIndex += 1
        GroupBoxLavorazioneChiamate.TabIndex = intTabIndex : intTabIndex += 1
        CheckBoxConsentiLavorazioneChiamateMultipla.TabIndex = intTabIndex : intTabIndex += 1
        CheckBoxConsentiInserimentoManualeMinutiLavorati.TabIndex = intTabIndex : intTabIndex += 1
        NumericUpDownMinutiLavoratiValoreMassimo.TabIndex = intTabIndex : intTabIndex += 1
        GroupBoxValutazioneChiamate.TabIndex = intTabIndex : intTabIndex += 1
        CheckBoxConsentiValutazioneChiamate.TabIndex = intTabIndex : intTabIndex += 1
        NumericUpDownMinutiValutazioneChiamataUtente.TabIndex = intTabIndex : intTabIndex += 1
        GroupBoxAnnullamentoTicket.TabIndex = intTabIndex : intTabIndex += 1
        CheckBoxConsentiAnnullamentoChiamate.TabIndex = intTabIndex : intTabIndex += 1
        NumericUpDownMinutiAnnullamentoChiamataUtente.TabIndex = intTabIndex : intTabIndex += 1
        ButtonOK.TabIndex = intTabIndex : intTabIndex += 1
        ButtonAnnulla.TabIndex = intTabIndex

    End Sub

    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Configurazione_dei_ticket_senza_supporto_esterno
        GroupBoxSospensioneChiamate.Text = My.Resources.Sospensione_dei_ticket
        CheckBoxConsentiSospensioneChiamate.Text = My.Resources.Consenti_sospensione_dei_ticket
        CheckBoxConsentiChiamateDipendenti.Text = My.Resources.Consenti_ticket_dipendenti
        CheckBoxConsentiRiaperturaChiamate.Text = My.Resources.Consenti_riapertura_dei_ticket
        LabelMinutiPerRiaperturaChiamataUtente.Text = My.Resources.Minuti_concessi_agli_utenti_per_la_riapertura_dei_ticket
        GroupBoxLavorazioneChiamate.Text = My.Resources.Lavorazione_dei_ticket
        CheckBoxConsentiLavorazioneChiamateMultipla.Text = My.Resources.Consenti_lavorazione_multipla_dei_ticket
        CheckBoxConsentiInserimentoManualeMinutiLavorati.Text = My.Resources.Consenti_l_inserimento_manuale_dei_minuti_lavorati
        LabelMinutiLavoratiValoreMassimo.Text = My.Resources.Durata_massima_del_periodo_di_lavorazione_manuale_minuti
        GroupBoxValutazioneChiamate.Text = My.Resources.Valutazione_dei_ticket
        CheckBoxConsentiValutazioneChiamate.Text = My.Resources.Consenti_valutazione_dei_ticket
        LabelMinutiPerValutazioneChiamataUtente.Text = My.Resources.Minuti_concessi_agli_utenti_per_la_valutazione_dei_ticket
        GroupBoxAnnullamentoTicket.Text = My.Resources.Annullamento_dei_ticket
        CheckBoxConsentiAnnullamentoChiamate.Text = My.Resources.Consenti_annullamento_dei_ticket
        LabelMinutiPerAnnullamentoChiamataUtente.Text = My.Resources.Minuti_concessi_agli_utenti_per_l_annullamento_dei_ticket
        ButtonOK.Text = My.Resources.Imposta
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' Reads one Organizzazioni row and copies it into the controls. A failure to connect or to run
    ''' the query shows the error and disables the editing controls. When no row matches, the
    ''' controls keep their designer values and stay editable.
    ''' </summary>
    Public Sub CaricaDati()
        ' ------------------------------------------------
        ' Apro la connessione
        ' ------------------------------------------------
        Dim sqlConnection As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' Shared by both Try blocks: whichever step fails first sets it, and every later step is
        ' skipped.
        Dim swErrore As Boolean
        Dim strErrore As String = ""
        Try
            sqlConnection.Open()
        Catch ex As Exception
            swErrore = True
            strErrore = ex.Message
        End Try
        If Not swErrore Then
            ' ------------------------------------------------
            ' Eseguo la query
            ' ------------------------------------------------
            Dim strSQL As String

            ' Select
            strSQL = "Select ChiamateSenzaFornitoreEContrattoConsentiSospensioneChiamate, ChiamateSenzaFornitoreEContrattoConsentiChiamateDipendenti,"
            strSQL &= "   ChiamateSenzaFornitoreEContrattoConsentiRiaperturaChiamate, ChiamateSenzaFornitoreEContrattoMinutiPerRiaperturaChiamataUtente,"
            strSQL &= "   ChiamateSenzaFornitoreEContrattoConsentiLavorazioneChiamateMultipla,"
            strSQL &= "   ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavorati,"
            strSQL &= "   ChiamateSenzaFornitoreEContrattoConsentiInserimentoManualeMinutiLavoratiMinutiMax,"
            strSQL &= "   ChiamateSenzaFornitoreEContrattoConsentiValutazioneChiamate, ChiamateSenzaFornitoreEContrattoMinutiPerValutazioneChiamataUtente,"
            strSQL &= "   ChiamateSenzaFornitoreEContrattoConsentiAnnullamentoChiamate, ChiamateSenzaFornitoreEContrattoMinutiPerAnnullamentoChiamataUtente"
            strSQL &= " from Organizzazioni"

            ' Where
            strSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"

            ' Costruisco il comando sql
            Dim sqlCommand As New SqlCommand(strSQL, sqlConnection)
            ' The organization is bound as a parameter instead of being pasted into the SQL text.
            sqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)

            ' Passo il datareader ad un oggetto temporaneo
            Dim sqlDataReader As SqlDataReader = Nothing
            Try
                sqlDataReader = sqlCommand.ExecuteReader()
            Catch ex As Exception
                swErrore = True
                strErrore = ex.Message
            End Try

            Dim intCampo As Integer

            If Not swErrore Then
                ' ------------------------------------------------
                ' Leggo i dati dalla query
                ' ------------------------------------------------
                With sqlDataReader
                    ' A missing row is not treated as an error: nothing is read and no message is
                    ' shown.
                    If .HasRows Then
                        ' Leggo le info
                        .Read()
                        ' Ordinals follow the SELECT list: 0 suspension, 1 dependent tickets, 2
                        ' reopening, 3 its minutes, 4 multiple work, 5 manual minutes, 6 their
                        ' maximum, 7 evaluation, 8 its minutes, 9 cancellation, 10 its minutes.
                        ' Each flag column must be a non-null bit and each minute column a
                        ' non-null smallint, or the typed getter throws.
                        intCampo = 0
                        CheckBoxConsentiSospensioneChiamate.Checked = .GetBoolean(intCampo) : intCampo += 1
                        CheckBoxConsentiChiamateDipendenti.Checked = .GetBoolean(intCampo) : intCampo += 1
                        CheckBoxConsentiRiaperturaChiamate.Checked = .GetBoolean(intCampo) : intCampo += 1
                        ' Setting NumericUpDown.Value outside the control's Minimum and Maximum
                        ' raises ArgumentOutOfRangeException, so stored minutes must fit the
                        ' ranges set on the form.
                        NumericUpDownMinutiRiaperturaChiamataUtente.Value = .GetInt16(intCampo) : intCampo += 1
                        CheckBoxConsentiLavorazioneChiamateMultipla.Checked = .GetBoolean(intCampo) : intCampo += 1
                        CheckBoxConsentiInserimentoManualeMinutiLavorati.Checked = .GetBoolean(intCampo) : intCampo += 1
                        NumericUpDownMinutiLavoratiValoreMassimo.Value = .GetInt16(intCampo) : intCampo += 1
                        CheckBoxConsentiValutazioneChiamate.Checked = .GetBoolean(intCampo) : intCampo += 1
                        NumericUpDownMinutiValutazioneChiamataUtente.Value = .GetInt16(intCampo) : intCampo += 1
                        CheckBoxConsentiAnnullamentoChiamate.Checked = .GetBoolean(intCampo) : intCampo += 1
                        NumericUpDownMinutiAnnullamentoChiamataUtente.Value = .GetInt16(intCampo)
                    End If
                    ' The reader is closed before the connection so both are released before the
                    ' form is shown.
                    .Close()
                End With
            Else
                ' In caso di errore durante la query
                DisattivaTuttiIControlli()
                MsgBox(strErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            sqlConnection.Close()
            ' Controllo la visualizzazione dei controlli
            ControllaVisualizzazioneControlli()
        Else
            ' In caso di errore durante l'apertura della connessione
            DisattivaTuttiIControlli()
            MsgBox(strErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Used when nothing could be loaded, so that values never read from the database cannot be
    ''' edited or saved. ButtonAnnulla stays enabled.
    ''' </summary>
    Public Sub DisattivaTuttiIControlli()
        CheckBoxConsentiSospensioneChiamate.Enabled = False
        CheckBoxConsentiChiamateDipendenti.Enabled = False
        CheckBoxConsentiRiaperturaChiamate.Enabled = False
        LabelMinutiPerRiaperturaChiamataUtente.Enabled = False
        NumericUpDownMinutiRiaperturaChiamataUtente.Enabled = False
        CheckBoxConsentiLavorazioneChiamateMultipla.Enabled = False
        CheckBoxConsentiInserimentoManualeMinutiLavorati.Enabled = False
        LabelMinutiLavoratiValoreMassimo.Enabled = False
        NumericUpDownMinutiLavoratiValoreMassimo.Enabled = False
        CheckBoxConsentiValutazioneChiamate.Enabled = False
        LabelMinutiPerValutazioneChiamataUtente.Enabled = False
        NumericUpDownMinutiValutazioneChiamataUtente.Enabled = False
        CheckBoxConsentiAnnullamentoChiamate.Enabled = False
        LabelMinutiPerAnnullamentoChiamataUtente.Enabled = False
        NumericUpDownMinutiAnnullamentoChiamataUtente.Enabled = False
        ButtonOK.Enabled = False
    End Sub

    ''' <summary>
    ''' Closing goes through FormClosing, so pending edits still trigger the confirmation.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAnnulla.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Nothing is saved when ValidazioneCampi returns False, and the form stays open for
    ''' correction.
    ''' </summary>
    Private Sub ButtonOK_Click(sender As System.Object, e As System.EventArgs) Handles ButtonOK.Click
        ' ----------------------------------------------------
        ' Controllo la validità dei dati
        ' ----------------------------------------------------
        If ValidazioneCampi() Then
            ' ----------------------------------------------------
            ' Eseguo la stored procedure
            ' ----------------------------------------------------

            LogiXSP_internal.SPOrganizzazioneConfiguraChiamateSenzaFornitoreEContratto( _
                                     NomeServer_internal, NomeDataBase_internal, _
                                     False, _
                                     SIDOrganizzazione_internal, _
                                     CheckBoxConsentiSospensioneChiamate.Checked, _
                                     CheckBoxConsentiChiamateDipendenti.Checked, _
                                     CheckBoxConsentiRiaperturaChiamate.Checked, _
                                     CShort(NumericUpDownMinutiRiaperturaChiamataUtente.Value), _
                                     CheckBoxConsentiAnnullamentoChiamate.Checked, _
                                     CShort(NumericUpDownMinutiAnnullamentoChiamataUtente.Value), _
                                     CheckBoxConsentiLavorazioneChiamateMultipla.Checked, _
                                     CheckBoxConsentiInserimentoManualeMinutiLavorati.Checked, _
                                     CShort(NumericUpDownMinutiLavoratiValoreMassimo.Value), _
                                     CheckBoxConsentiValutazioneChiamate.Checked, _
                                     CShort(NumericUpDownMinutiValutazioneChiamataUtente.Value))
            ' On success the modified flag is cleared first, so the Close that follows does not
            ' ask about discarding changes. On failure the form stays open with the flag still
            ' set, and closing it later will ask.
            If Not LogiXSP_internal.ErroreProcedura Then
                SwValoriModificati_internal = False
                Me.Close()
            Else
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Suspension controls the dependent-tickets and reopening boxes, so the enabled states are
    ''' recomputed on every change.
    ''' </summary>
    Private Sub CheckBoxConsentiSospensioneChiamate_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxConsentiSospensioneChiamate.CheckedChanged
        If SwFinestraInCaricamento_internal Then Exit Sub

        SwValoriModificati_internal = True
        ControllaVisualizzazioneControlli()
    End Sub

    ''' <summary>
    ''' No other control depends on this box, so only the modified flag is touched.
    ''' </summary>
    Private Sub CheckBoxConsentiChiamateDipendenti_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxConsentiChiamateDipendenti.CheckedChanged
        If SwFinestraInCaricamento_internal Then Exit Sub

        SwValoriModificati_internal = True
    End Sub

    Private Sub CheckBoxConsentiRiaperturaChiamate_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxConsentiRiaperturaChiamate.CheckedChanged
        If SwFinestraInCaricamento_internal Then Exit Sub

        SwValoriModificati_internal = True
        ControllaVisualizzazioneControlli()
    End Sub

    ''' <summary>
    ''' Every minute field follows the same pattern: it marks the form modified, and no other
    ''' control depends on it.
    ''' </summary>
    Private Sub NumericUpDownMinutiRiaperturaChiamataUtente_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDownMinutiRiaperturaChiamataUtente.ValueChanged
        If SwFinestraInCaricamento_internal Then Exit Sub

        SwValoriModificati_internal = True
    End Sub

    Private Sub CheckBoxConsentiAnnullamentoChiamate_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxConsentiAnnullamentoChiamate.CheckedChanged
        If SwFinestraInCaricamento_internal Then Exit Sub

        SwValoriModificati_internal = True
        ControllaVisualizzazioneControlli()
    End Sub

    Private Sub CheckBoxConsentiValutazioneChiamate_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxConsentiValutazioneChiamate.CheckedChanged
        If SwFinestraInCaricamento_internal Then Exit Sub

        SwValoriModificati_internal = True
        ControllaVisualizzazioneControlli()
    End Sub


    Private Sub NumericUpDownMinutiValutazioneChiamataUtente_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDownMinutiValutazioneChiamataUtente.ValueChanged
        If SwFinestraInCaricamento_internal Then Exit Sub

        SwValoriModificati_internal = True
    End Sub

    Private Sub NumericUpDownMinutiAnnullamentoChiamataUtente_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDownMinutiAnnullamentoChiamataUtente.ValueChanged
        If SwFinestraInCaricamento_internal Then Exit Sub

        SwValoriModificati_internal = True
    End Sub

    Private Sub CheckBoxConsentiLavorazioneChiamateMultipla_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxConsentiLavorazioneChiamateMultipla.CheckedChanged
        If SwFinestraInCaricamento_internal Then Exit Sub

        SwValoriModificati_internal = True
        ControllaVisualizzazioneControlli()

    End Sub

    Private Sub CheckBoxConsentiInserimentoManualeMinutiLavorati_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBoxConsentiInserimentoManualeMinutiLavorati.CheckedChanged
        If SwFinestraInCaricamento_internal Then Exit Sub

        SwValoriModificati_internal = True
        ControllaVisualizzazioneControlli()
    End Sub

    Private Sub NumericUpDownMinutiLavoratiValoreMassimo_ValueChanged(sender As System.Object, e As System.EventArgs) Handles NumericUpDownMinutiLavoratiValoreMassimo.ValueChanged
        If SwFinestraInCaricamento_internal Then Exit Sub
        SwValoriModificati_internal = True
    End Sub

    ''' <summary>
    ''' Recomputes which controls are enabled from the checkboxes alone. It only sets Enabled and
    ''' never changes Checked or Value, so a disabled option keeps its value and is still sent on
    ''' save. For example, with suspension off and reopening checked, both the reopening box and its
    ''' minutes are disabled, but reopening is saved as True.
    ''' </summary>
    Private Sub ControllaVisualizzazioneControlli()
        CheckBoxConsentiChiamateDipendenti.Enabled = CheckBoxConsentiSospensioneChiamate.Checked

        CheckBoxConsentiRiaperturaChiamate.Enabled = CheckBoxConsentiSospensioneChiamate.Checked
        ' The reopening minutes depend on two boxes: they are usable only when suspension is on
        ' and reopening is checked.
        If Not CheckBoxConsentiSospensioneChiamate.Checked Then
            LabelMinutiPerRiaperturaChiamataUtente.Enabled = False
            NumericUpDownMinutiRiaperturaChiamataUtente.Enabled = False
        Else
            LabelMinutiPerRiaperturaChiamataUtente.Enabled = CheckBoxConsentiRiaperturaChiamate.Checked
            NumericUpDownMinutiRiaperturaChiamataUtente.Enabled = CheckBoxConsentiRiaperturaChiamate.Checked
        End If

        LabelMinutiLavoratiValoreMassimo.Enabled = CheckBoxConsentiInserimentoManualeMinutiLavorati.Checked
        NumericUpDownMinutiLavoratiValoreMassimo.Enabled = CheckBoxConsentiInserimentoManualeMinutiLavorati.Checked

        LabelMinutiPerValutazioneChiamataUtente.Enabled = CheckBoxConsentiValutazioneChiamate.Checked
        NumericUpDownMinutiValutazioneChiamataUtente.Enabled = CheckBoxConsentiValutazioneChiamate.Checked

        LabelMinutiPerAnnullamentoChiamataUtente.Enabled = CheckBoxConsentiAnnullamentoChiamate.Checked
        NumericUpDownMinutiAnnullamentoChiamataUtente.Enabled = CheckBoxConsentiAnnullamentoChiamate.Checked
    End Sub

    ''' <summary>
    ''' Asks the user to confirm each option that is on while its minutes are 0. The four checks run
    ''' in order, and after the first No the remaining ones are skipped because swErrore is already
    ''' True. Returns True when no prompt was answered No, and also when no prompt was needed.
    ''' </summary>
    Private Function ValidazioneCampi() As Boolean
        Dim swErrore As Boolean = False

        ' This prompt depends only on the reopening box being checked, whatever the suspension box
        ' says. For example, with reopening checked and 0 minutes the user is asked, and answering
        ' No makes the function return False.
        If Not swErrore AndAlso CheckBoxConsentiRiaperturaChiamate.Checked And NumericUpDownMinutiRiaperturaChiamataUtente.Value = 0 Then
            If MsgBox(My.Resources.Il_periodo_concesso_agli_utenti_per_riaprire_un_ticket_è_nullo_per_cui_la_riapertura_dei_ticket_sarà_loro_vietata & ". " & My.Resources.Confermi_la_tua_scelta, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then
                swErrore = True
            End If
        End If

        ' This check also requires the manual-minutes box to be enabled. Within this file that box
        ' is disabled only by DisattivaTuttiIControlli.
        If Not swErrore AndAlso CheckBoxConsentiInserimentoManualeMinutiLavorati.Enabled And CheckBoxConsentiInserimentoManualeMinutiLavorati.Checked And NumericUpDownMinutiLavoratiValoreMassimo.Value = 0 Then
            If MsgBox(My.Resources.La_durata_del_periodo_di_lavorazione_del_ticket_inserita_manualmente_è_illimitata & ". " & My.Resources.Confermi_la_tua_scelta, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then
                swErrore = True
            End If
        End If

        If Not swErrore AndAlso CheckBoxConsentiValutazioneChiamate.Checked And NumericUpDownMinutiValutazioneChiamataUtente.Value = 0 Then
            If MsgBox(My.Resources.Il_periodo_concesso_agli_utenti_per_valutare_un_ticket_è_nullo_per_cui_la_valutazione_dei_ticket_sarà_loro_vietata & ". " & My.Resources.Confermi_la_tua_scelta, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then
                swErrore = True
            End If
        End If

        If Not swErrore AndAlso CheckBoxConsentiAnnullamentoChiamate.Checked And NumericUpDownMinutiAnnullamentoChiamataUtente.Value = 0 Then
            If MsgBox(My.Resources.Il_periodo_concesso_agli_utenti_per_annullare_un_ticket_è_nullo_per_cui_l_annullamento_dei_ticket_sarà_loro_vietato & ". " & My.Resources.Confermi_la_tua_scelta, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.No Then
                swErrore = True
            End If
        End If

        ' swErrore is True only after a No, so the save proceeds when every prompt was answered
        ' Yes or none appeared.
        Return Not swErrore
    End Function

End Class
