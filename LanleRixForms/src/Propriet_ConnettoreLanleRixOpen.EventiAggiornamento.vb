' Handles the update connector settings panel's UI events: scheduling and launching full or
' incremental updates, enabling or disabling dependent controls, and restarting the Windows
' service. Most control handlers only raise ValoriModificatiSenzaRiavvio or
' ValoriModificatiConRiavvioNecessario. They check SwFinestraInCaricamento first, so filling the
' controls from stored values is not reported as a user edit. The launch buttons copy the
' organization and domain/workgroup filters from the controls into ConnettoreRemoto_internal just
' before calling ExecuteOneWayUpdate, so those properties hold whatever the controls showed at
' click time. RiavviaServizio drives ServiceControllerDormeNix through stop, continue and start,
' each followed by a bounded wait, and raises ValoriSalvati when it finishes.
Imports System.ServiceProcess

Partial Public Class ProprietàConnettoreLanleRixOpen
    Inherits System.Windows.Forms.UserControl

    'SwFinestraInCaricamento serve ad indicare quando è in corso il caricamento dei dati nei campi testo, ed evitare di lanciare 
    'eventi di tipo _Changed, che possono abilitare gli altri controlli, resettare i dati, generare errori o cancellare campi di testo
    'SwUnRadioButtonÈStatoModificato serve ad evitare di segnalare due modifiche (Una per il check, una per l'uncheck) quando 
    'un radiobutton viene modificato
    'SwConsoleOnLine_internal serve ad indentificare se è in corso una richiesta di accesso al servizio
    'Viene modificato dal thread aggiuntivo che si occupa di verificare che il servizio sia raggiungibile

    Public Delegate Sub ErroreServizioEventHandler()
    ''' <summary>
    ''' In this file, ValoriModificatiSenzaRiavvio is raised for filters, combo selections and
    ''' numeric limits. The restart variant is raised for schedules, logging targets and log-level
    ''' radio buttons. None of these delegates carries parameters, so listeners learn only which
    ''' kind of change happened, not which control changed.
    ''' </summary>
    Public Delegate Sub ValoriModificatiSenzaRiavvioEventHandler()
    Public Delegate Sub ValoriModificatiConRiavvioNecessarioEventHandler()
    ''' <summary>
    ''' Raised at the end of RiavviaServizio whatever the outcome, including when the service was in
    ''' a pending state and no command was sent.
    ''' </summary>
    Public Delegate Sub ValoriSalvatiEventHandler()

    ''' <summary>
    ''' Opens the schedule dialog with the connector's full-update schedule fields and reports a
    ''' restart-requiring change only when the dialog returns True.
    ''' </summary>
    Private Sub ButtonPianificaAggiornamentoCompleto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPianificaAggiornamentoCompleto.Click
        Dim PianificazioneDaMostrare = New FormProprietàConnettorePianificazione
        ' And is not short-circuiting, so all three connector properties are read. If any of them
        ' is False the click does nothing at all and shows no message.
        If ConnettoreRemoto_internal.IsAdministrator And ConnettoreRemoto_internal.IsMetadataWritable And ConnettoreRemoto_internal.CAN_UPDATE_COMPLETELY Then
            ' A paused service only triggers a warning; the schedule can still be edited and
            ' saved.
            If ServiceControllerDormeNix.Status = ServiceProcess.ServiceControllerStatus.Paused Then
                MsgBox(My.Resources.La_pianificazione_del_servizio_può_essere_modificata_ma_non_sarà_eseguita_perché_il_connettore_è_in_pausa_in_questo_momento, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            End If

            If PianificazioneDaMostrare.ShowDialogConDati(ConnettoreRemoto_internal.IsFullUpdateEnabled, ConnettoreRemoto_internal.FullUpdateStartTime, ConnettoreRemoto_internal.FullUpdateRepeatEvery, _
            ConnettoreRemoto_internal.FullUpdateSwMon, ConnettoreRemoto_internal.FullUpdateSwTue, ConnettoreRemoto_internal.FullUpdateSwWed, ConnettoreRemoto_internal.FullUpdateSwThu, _
            ConnettoreRemoto_internal.FullUpdateSwFri, ConnettoreRemoto_internal.FullUpdateSwSat, ConnettoreRemoto_internal.FullUpdateSwSun) Then
                ' A True result from ShowDialogConDati is the only path that marks the settings as
                ' changed; cancelling or returning False leaves them untouched.
                RaiseEvent ValoriModificatiConRiavvioNecessario()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the full-update schedule button, but it reads the Incremental* schedule
    ''' properties and requires CAN_UPDATE_INCREMENTALLY.
    ''' </summary>
    Private Sub ButtonPianificaAggiornamentoIncrementale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPianificaAggiornamentoIncrementale.Click
        Dim PianificazioneDaMostrare = New FormProprietàConnettorePianificazione
        If ConnettoreRemoto_internal.IsAdministrator And ConnettoreRemoto_internal.IsMetadataWritable And ConnettoreRemoto_internal.CAN_UPDATE_INCREMENTALLY Then
            If ServiceControllerDormeNix.Status = ServiceProcess.ServiceControllerStatus.Paused Then
                MsgBox(My.Resources.La_pianificazione_del_servizio_può_essere_modificata_ma_non_sarà_eseguita_perché_il_connettore_è_in_pausa_in_questo_momento, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            End If

            If PianificazioneDaMostrare.ShowDialogConDati(ConnettoreRemoto_internal.IsIncrementalUpdateEnabled, ConnettoreRemoto_internal.IncrementalUpdateStartTime, ConnettoreRemoto_internal.IncrementalUpdateRepeatEvery, _
            ConnettoreRemoto_internal.IncrementalUpdateSwMon, ConnettoreRemoto_internal.IncrementalUpdateSwTue, ConnettoreRemoto_internal.IncrementalUpdateSwWed, ConnettoreRemoto_internal.IncrementalUpdateSwThu, _
            ConnettoreRemoto_internal.IncrementalUpdateSwFri, ConnettoreRemoto_internal.IncrementalUpdateSwSat, ConnettoreRemoto_internal.IncrementalUpdateSwSun) Then
                RaiseEvent ValoriModificatiConRiavvioNecessario()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Launches an incremental update immediately, using the filters currently shown in the panel
    ''' rather than any saved values.
    ''' </summary>
    Private Sub ButtonEseguiAggiornamentoIncrementale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEseguiAggiornamentoIncrementale.Click
        'Disabilito i pulsanti prima di inviare il comando di aggiornamento
        'VedoSeÈOnline abilita i pulsanti di avvio/stop
        ButtonEseguiAggiornamentoCompleto.Enabled = False
        ButtonPianificaAggiornamentoCompleto.Enabled = False
        ButtonEseguiAggiornamentoIncrementale.Enabled = False
        ButtonPianificaAggiornamentoIncrementale.Enabled = False
        ' Pumps pending messages so the four disabled buttons repaint before the possibly slow
        ' remote call. Because they are already disabled, a queued click cannot start a second
        ' launch.
        Application.DoEvents()

        ' When the console is offline the buttons stay disabled here; only the error box is shown.
        If SwConsoleOnLine_internal = True Then
            Me.Cursor = Windows.Forms.Cursors.WaitCursor

            'Controllo che il connettore specificato sia disponibile
            If Not ConnettoreRemoto_internal Is Nothing Then
                'Assegno i filtri ai controlli passivi di lettura
                'L'ObjectFilter è sempre nullo. viene gestito dalle regole.
                If CheckBoxLimitaContestoOrganizzazione.Checked = True Then
                    ' Requires a selected item whose Tag holds a Guid. Checking the organization
                    ' checkbox selects index 0 for this reason, while an unchecked box takes the
                    ' other branch and never reads SelectedItem.
                    ConnettoreRemoto_internal.OrganizationFilter = CType(ImageComboOrganizzazioni.SelectedItem.Tag, Guid)
                    'In CanAddNewObjectsToTheFilterOrganization (che solitamente nasce come False), metto il valore della checkbox: indica che può creare nuovi oggetti
                    ConnettoreRemoto_internal.CanAddNewObjectsToTheFilterOrganization = CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Checked
                    If ConnettoreRemoto_internal.CanAddNewObjectsToTheFilterOrganization = True Then
                        ' The creation limit is taken from the numeric box only when inserting new
                        ' objects is allowed; otherwise it is forced to 0. Example: allowed with
                        ' the box at 50 sends 50, while not allowed sends 0 even if the box shows
                        ' 50.
                        ConnettoreRemoto_internal.NewObjectsCreationLimit = UpDownLimiteOggettiCaricoEIngresso.Value
                    Else
                        ConnettoreRemoto_internal.NewObjectsCreationLimit = 0
                    End If
                Else
                    ' With the organization checkbox off, all three organization-related
                    ' properties are reset, so values left from an earlier launch are not carried
                    ' into this one.
                    ConnettoreRemoto_internal.OrganizationFilter = GUID_NULLO
                    ConnettoreRemoto_internal.CanAddNewObjectsToTheFilterOrganization = False
                    ConnettoreRemoto_internal.NewObjectsCreationLimit = 0
                End If
                If CheckBoxLimitaContestoDominioWorkGroup.Checked = True Then
                    ' Surrounding spaces are trimmed. A blank field normally never reaches here
                    ' checked, because leaving the text box empty unchecks the box.
                    ConnettoreRemoto_internal.DomainWorkgroupFilter = Trim(TextBoxDominioWorkGroup.Text)
                Else
                    ConnettoreRemoto_internal.DomainWorkgroupFilter = ""
                End If

                ' The cursor is reset afterwards on both the success and the missing-connector
                ' paths. An exception from this call would skip that reset.
                ConnettoreRemoto_internal.ExecuteOneWayUpdate(LanleRix.StoredProcedures.UpdateType.INCREMENTAL_UPDATE, DATA_DUMMY)
            Else
                'Possibile errore di comunicazione
                MsgBox(My.Resources.Problemi_di_comunicazione_con_il_servizio_di_aggiornamento_Il_comando_di_esecuzione_del_servizio_non_è_stato_inviato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            Me.Cursor = Windows.Forms.Cursors.Default
        Else
            MsgBox(My.Resources.La_console_del_servizio_non_è_raggiungibile_Controllare_le_impostazioni_della_porta_ed_eventualmente_riavviare_il_servizio, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as the incremental launch, preceded by a Yes/No confirmation. Answering No
    ''' leaves all buttons enabled and sends nothing.
    ''' </summary>
    Private Sub ButtonEseguiAggiornamentoCompleto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEseguiAggiornamentoCompleto.Click
        If MsgBox(My.Resources.L_esecuzione_di_un_aggiornamento_completo_può_richiedere_molto_tempo_per_essere_portata_a_termine_Vuoi_procedere, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            'Disabilito i pulsanti prima di inviare il comando di aggiornamento
            'VedoSeÈOnline abilita i pulsanti di avvio/stop
            ButtonEseguiAggiornamentoCompleto.Enabled = False
            ButtonPianificaAggiornamentoCompleto.Enabled = False
            ButtonEseguiAggiornamentoIncrementale.Enabled = False
            ButtonPianificaAggiornamentoIncrementale.Enabled = False
            Application.DoEvents()

            If SwConsoleOnLine_internal = True Then
                Me.Cursor = Windows.Forms.Cursors.WaitCursor

                'Controllo che il connettore specificato sia disponibile
                If Not ConnettoreRemoto_internal Is Nothing Then
                    'Assegno i filtri ai controlli passivi di lettura
                    'L'ObjectFilter è sempre nullo. viene gestito dalle regole.
                    If CheckBoxLimitaContestoOrganizzazione.Checked = True Then
                        ConnettoreRemoto_internal.OrganizationFilter = CType(ImageComboOrganizzazioni.SelectedItem.Tag, Guid)
                        'In CanAddNewObjectsToTheFilterOrganization (che solitamente nasce come False), metto il valore della checkbox: indica che può creare nuovi oggetti
                        ConnettoreRemoto_internal.CanAddNewObjectsToTheFilterOrganization = CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Checked
                        If ConnettoreRemoto_internal.CanAddNewObjectsToTheFilterOrganization = True Then
                            ConnettoreRemoto_internal.NewObjectsCreationLimit = UpDownLimiteOggettiCaricoEIngresso.Value
                        Else
                            ConnettoreRemoto_internal.NewObjectsCreationLimit = 0
                        End If
                    Else
                        ConnettoreRemoto_internal.OrganizationFilter = GUID_NULLO
                        ConnettoreRemoto_internal.CanAddNewObjectsToTheFilterOrganization = False
                        ConnettoreRemoto_internal.NewObjectsCreationLimit = 0
                    End If
                    If CheckBoxLimitaContestoDominioWorkGroup.Checked = True Then
                        ConnettoreRemoto_internal.DomainWorkgroupFilter = Trim(TextBoxDominioWorkGroup.Text)
                    Else
                        ConnettoreRemoto_internal.DomainWorkgroupFilter = ""
                    End If

                    ' The only difference from the incremental path is the FULL_UPDATE type passed
                    ' here; the filter copying above is identical and must be kept in step when
                    ' changed.
                    ConnettoreRemoto_internal.ExecuteOneWayUpdate(LanleRix.StoredProcedures.UpdateType.FULL_UPDATE, DATA_DUMMY)
                Else
                    'Possibile errore di comunicazione
                    MsgBox(My.Resources.Problemi_di_comunicazione_con_il_servizio_di_aggiornamento_Il_comando_di_esecuzione_del_servizio_non_è_stato_inviato, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
                Me.Cursor = Windows.Forms.Cursors.Default
            Else
                MsgBox(My.Resources.La_console_del_servizio_non_è_raggiungibile_Controllare_le_impostazioni_della_porta_ed_eventualmente_riavviare_il_servizio, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only raises a no-restart change outside loading. There is no Handles clause here, so it runs
    ''' only if attached elsewhere.
    ''' </summary>
    Private Sub ComboBoxChiaveUnivocaOggetti_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If SwFinestraInCaricamento = False Then RaiseEvent ValoriModificatiSenzaRiavvio()
    End Sub

    Private Sub ComboBoxChiaveUnivocaPostazioni_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If SwFinestraInCaricamento = False Then RaiseEvent ValoriModificatiSenzaRiavvio()
    End Sub

    ''' <summary>
    ''' Same pattern as the combo handlers: a value change counts as an edit only when the panel is
    ''' not being filled.
    ''' </summary>
    Private Sub UpDownMinutiCancellazioneListaDiApprovazione_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If SwFinestraInCaricamento = False Then RaiseEvent ValoriModificatiSenzaRiavvio()
    End Sub

    ''' <summary>
    ''' The whole handler is skipped during loading, so the enabled state of the organization combo,
    ''' the insert checkbox and the limit box is whatever the loading code sets.
    ''' </summary>
    Private Sub CheckBoxLimitaContestoOrganizzazione_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxLimitaContestoOrganizzazione.CheckedChanged
        If SwFinestraInCaricamento = False Then
            If CheckBoxLimitaContestoOrganizzazione.Checked = True Then
                If ImageComboOrganizzazioni.Items.Count > 0 Then
                    ' Checking the box enables the combo and selects the first organization, which
                    ' also fires its SelectedIndexChanged. The insert checkbox is reset to
                    ' unchecked, so the limit box stays disabled until the user opts in.
                    ImageComboOrganizzazioni.Enabled = True
                    ImageComboOrganizzazioni.SelectedIndex = 0
                    CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Checked = False
                    CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Enabled = True
                Else
                    If SwFinestraInCaricamento = False Then MsgBox(My.Resources.Il_database_non_contiene_organizzazioni, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    ' Unchecking here re-enters this handler through the unchecked branch, which
                    ' disables the dependent controls and raises the event. The outer call then
                    ' raises it again.
                    CheckBoxLimitaContestoOrganizzazione.Checked = False
                End If
            Else
                ' SelectedIndex -1 clears the selection, so a later launch must not read
                ' SelectedItem unless the box is checked again.
                ImageComboOrganizzazioni.Enabled = False
                ImageComboOrganizzazioni.SelectedIndex = -1
                CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Checked = False
                CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Enabled = False
                UpDownLimiteOggettiCaricoEIngresso.Enabled = False
            End If
            ' Raised for both checking and unchecking, once the dependent controls are consistent.
            RaiseEvent ValoriModificatiSenzaRiavvio()
        End If

    End Sub

    Private Sub CheckBoxLimitaContestoDominioWorkGroup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxLimitaContestoDominioWorkGroup.CheckedChanged
        ' The text box's enabled state follows the checkbox even during loading, unlike the
        ' organization handler, so loading the checkbox value also sets up the text box.
        If CheckBoxLimitaContestoDominioWorkGroup.Checked = True Then
            TextBoxDominioWorkGroup.Enabled = True
        Else
            TextBoxDominioWorkGroup.Enabled = False
        End If

        If SwFinestraInCaricamento = False Then RaiseEvent ValoriModificatiSenzaRiavvio()
    End Sub

    Private Sub CheckBoxRegistraApplicationLog_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxRegistraApplicationLog.CheckedChanged
        ' Keeps at least one logging target active. Example: with SQL Server unchecked, unchecking
        ' Application Log re-checks it. That re-entry finds SQL Server still unchecked and sets
        ' True again with no further event, so nothing is reported.
        If CheckBoxRegistraSQLServer.Checked = False Then
            CheckBoxRegistraApplicationLog.Checked = True
        Else
            ' Reached only when the other target is checked, so the change is legal and needs a
            ' restart.
            If SwFinestraInCaricamento = False Then RaiseEvent ValoriModificatiConRiavvioNecessario()
        End If
    End Sub

    Private Sub CheckBoxRegistraSQLServer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxRegistraSQLServer.CheckedChanged
        ' Mirror of the Application Log rule: SQL Server logging cannot be turned off while
        ' Application Log is off.
        If CheckBoxRegistraApplicationLog.Checked = False Then
            CheckBoxRegistraSQLServer.Checked = True
        Else
            If SwFinestraInCaricamento = False Then RaiseEvent ValoriModificatiConRiavvioNecessario()
        End If
    End Sub

    ''' <summary>
    ''' Also fires when the organization checkbox handler sets index 0 or -1, so those programmatic
    ''' changes are reported too.
    ''' </summary>
    Private Sub ImageComboOrganizzazioni_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboOrganizzazioni.SelectedIndexChanged
        If SwFinestraInCaricamento = False Then
            RaiseEvent ValoriModificatiSenzaRiavvio()
        End If
    End Sub

    Private Sub TextBoxDominioWorkGroup_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDominioWorkGroup.TextChanged
        If SwFinestraInCaricamento = False Then RaiseEvent ValoriModificatiSenzaRiavvio()
    End Sub

    ''' <summary>
    ''' SwUnRadioButtonÈStatoModificato is shared by all three log-level handlers. Whichever handler
    ''' runs first in a switch raises the event and sets the flag; the second resets it, so the next
    ''' switch raises again. This relies on exactly two CheckedChanged calls per switch, and on
    ''' loading changes bypassing the flag entirely.
    ''' </summary>
    Private Sub RadioButtonTipoLogCritici_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonTipoLogCritici.CheckedChanged
        If SwFinestraInCaricamento = False Then
            'Evita che venga generato un evento "changed" quando sono due RadioButtonTipoLogCritici (quello selezionato e quello deselezionato)
            If SwUnRadioButtonÈStatoModificato = False Then
                SwUnRadioButtonÈStatoModificato = True
                RaiseEvent ValoriModificatiConRiavvioNecessario()
            Else
                SwUnRadioButtonÈStatoModificato = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same shared-flag logic as the other two log-level radio buttons; the three handlers must
    ''' stay identical for the toggle to remain paired.
    ''' </summary>
    Private Sub RadioButtonTipoLogCriticiWarning_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonTipoLogCriticiWarning.CheckedChanged
        If SwFinestraInCaricamento = False Then
            'Evita che venga generato un evento "changed" quando sono due RadioButtonTipoLogCritici (quello selezionato e quello deselezionato)
            If SwUnRadioButtonÈStatoModificato = False Then
                SwUnRadioButtonÈStatoModificato = True
                RaiseEvent ValoriModificatiConRiavvioNecessario()
            Else
                SwUnRadioButtonÈStatoModificato = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Third member of the log-level group, using the same shared toggle.
    ''' </summary>
    Private Sub RadioButtonTipoLogCriticiWarningInfo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonTipoLogCriticiWarningInfo.CheckedChanged
        If SwFinestraInCaricamento = False Then
            'Evita che venga generato un evento "changed" quando sono due RadioButtonTipoLogCritici (quello selezionato e quello deselezionato)
            If SwUnRadioButtonÈStatoModificato = False Then
                SwUnRadioButtonÈStatoModificato = True
                RaiseEvent ValoriModificatiConRiavvioNecessario()
            Else
                SwUnRadioButtonÈStatoModificato = False
            End If
        End If
    End Sub

    Private Sub TextBoxDominioWorkGroup_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDominioWorkGroup.Leave
        ' Whitespace-only text counts as empty. Unchecking runs
        ' CheckBoxLimitaContestoDominioWorkGroup_CheckedChanged, which disables this text box and,
        ' outside loading, reports the change.
        If Trim(TextBoxDominioWorkGroup.Text) = "" Then CheckBoxLimitaContestoDominioWorkGroup.Checked = False
    End Sub

    ''' <summary>
    ''' The change is reported before the limit box is enabled or disabled. During loading neither
    ''' happens, so the limit box keeps whatever enabled state the loading code gives it.
    ''' </summary>
    Private Sub CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.CheckedChanged
        If SwFinestraInCaricamento = False Then
            RaiseEvent ValoriModificatiSenzaRiavvio()
            If CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Checked = True Then
                ' The limit is editable only while new objects may be inserted, matching the
                ' launch code, which sends 0 when insertion is off.
                UpDownLimiteOggettiCaricoEIngresso.Enabled = True
            Else
                UpDownLimiteOggettiCaricoEIngresso.Enabled = False
            End If
        End If
    End Sub

    Private Sub UpDownLimiteOggettiCaricoEIngresso_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDownLimiteOggettiCaricoEIngresso.ValueChanged
        If SwFinestraInCaricamento = False Then RaiseEvent ValoriModificatiSenzaRiavvio()
    End Sub

    Private Sub UpDownGiorniCancellazioneLog_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpDownGiorniCancellazioneLog.ValueChanged
        If SwFinestraInCaricamento = False Then RaiseEvent ValoriModificatiSenzaRiavvio()
    End Sub

    ''' <summary>
    ''' Applies to each single wait, not to the whole restart. A paused service goes through
    ''' continue, stop and start, so it can block the UI thread for up to 90 seconds.
    ''' </summary>
    Private ReadOnly TempoMassimoAttesaServizio As TimeSpan = TimeSpan.FromSeconds(30)

    ''' <summary>
    ''' Every command is followed by WaitForStatus limited to TempoMassimoAttesaServizio.
    ''' SwTimeOut is set by an exception from the command or by the wait running out of time.
    ''' </summary>
    Public Sub RiavviaServizio()
        'Invia il messaggio di stop o disabbilita i comandi rilevanti nel contesto in cui il servizio non risponde ai comandi di stop
        Dim SwTimeOut As Boolean
        ' One flag is shared by every step; each step runs only while it is still False, so the
        ' first failure stops the sequence.
        SwTimeOut = False

        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        ' Every ServiceControllerStatus value has a case. The four pending states only show a
        ' message and send no command.
        Select Case ServiceControllerDormeNix.Status
            Case ServiceControllerStatus.ContinuePending
                MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Case ServiceControllerStatus.PausePending
                MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Case ServiceControllerStatus.StartPending
                MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Case ServiceControllerStatus.StopPending
                MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Case ServiceControllerStatus.Running
                'Si arresta e si riavvia
                ButtonAvvia.Enabled = False
                Try
                    'Necessario per NT 4.0
                    'Invia il comando di STOP
                    ServiceControllerDormeNix.Stop()
                    ' Lets the UI repaint before WaitForStatus blocks the calling thread.
                    Application.DoEvents()
                    ServiceControllerDormeNix.WaitForStatus(ServiceControllerStatus.Stopped, TempoMassimoAttesaServizio)
                Catch ex As Exception
                    SwTimeOut = True 'tempo di attesa scaduto
                End Try
                ' Start is attempted only after a confirmed Stopped state; otherwise the service
                ' is left as it is and only the stop failure is reported.
                If SwTimeOut = True Then
                    MsgBox(My.Resources.Impossibile_arrestare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Else
                    'Prova ad avviare il servizio
                    Try
                        'Necessario per NT 4.0
                        'Invia il comando di START
                        ServiceControllerDormeNix.Start()
                        Application.DoEvents()
                        ServiceControllerDormeNix.WaitForStatus(ServiceControllerStatus.Running, TempoMassimoAttesaServizio)
                    Catch ex As Exception
                        SwTimeOut = True 'tempo di attesa scaduto
                    End Try
                    If SwTimeOut = True Then
                        MsgBox(My.Resources.Impossibile_avviare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If
            Case ServiceControllerStatus.Paused
                'Arresta e riavvia
                ButtonRiprendi.Enabled = False
                'Prova a riprendere il servizio
                Try
                    'Necessario per NT 4.0
                    'Invia il comando di CONTINUAZIONE
                    ServiceControllerDormeNix.Continue()
                    Application.DoEvents()
                    ServiceControllerDormeNix.WaitForStatus(ServiceControllerStatus.Running, TempoMassimoAttesaServizio)
                Catch ex As Exception
                    SwTimeOut = True 'tempo di attesa scaduto
                End Try
                If SwTimeOut = True Then
                    MsgBox(My.Resources.Impossibile_riprendere_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Else
                    ' Runs only after the service has reached Running.
                    Try
                        ServiceControllerDormeNix.Stop()
                        Application.DoEvents()
                        ServiceControllerDormeNix.WaitForStatus(ServiceControllerStatus.Stopped, TempoMassimoAttesaServizio)
                    Catch ex As Exception
                        SwTimeOut = True 'tempo di attesa scaduto
                    End Try
                    If SwTimeOut = True Then
                        MsgBox(My.Resources.Impossibile_arrestare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Else
                        Try
                            ' Runs only after a confirmed stop.
                            ServiceControllerDormeNix.Start()
                            Application.DoEvents()
                            ServiceControllerDormeNix.WaitForStatus(ServiceControllerStatus.Running, TempoMassimoAttesaServizio)
                        Catch ex As Exception
                            SwTimeOut = True 'tempo di attesa scaduto
                        End Try
                        If SwTimeOut = True Then
                            MsgBox(My.Resources.Impossibile_avviare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If
                End If
            Case ServiceControllerStatus.Stopped
                'Avvia il servizio
                Try
                    'Necessario per NT 4.0
                    'Invia il comando di START
                    ServiceControllerDormeNix.Start()
                    Application.DoEvents()
                    ServiceControllerDormeNix.WaitForStatus(ServiceControllerStatus.Running, TempoMassimoAttesaServizio)
                Catch ex As Exception
                    SwTimeOut = True 'tempo di attesa scaduto
                End Try
                If SwTimeOut = True Then
                    MsgBox(My.Resources.Impossibile_avviare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
        End Select
        ' Raised after every branch, including refusals and failures, so listeners cannot tell
        ' from it whether the restart succeeded.
        RaiseEvent ValoriSalvati()
        Me.Cursor = Windows.Forms.Cursors.Default
    End Sub
End Class
