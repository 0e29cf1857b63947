' Handles the update tab of a Windows Forms user control that sets up a connector service and
' controls its Windows service. Edits on the tab's controls raise ValoriModificati unless
' SwFinestraInCaricamento is set. The two run buttons copy the organization and domain/workgroup
' limits from the tab into shared fields and send an incremental or full update command through
' OggettoRemoto, but only while SwConsoleOnLine is true. The scheduling button reads the
' full-update schedule from OggettoRemoto and lets the user edit it in
' FormProprietàConnettorePianificazione. It then writes the schedule back and, if the user asks,
' pushes the update and log settings and restarts the service through ServiceControllerBrariDex
' before raising ValoriSalvati.
Imports System
Imports System.Net.Sockets
Imports System.Security
Imports System.Security.Permissions
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.ServiceProcess

Imports System.Data.SqlClient

Imports LanleRix.Main
Imports LanleRix.SQL
Imports LanleRix.Modulo
Imports LanleRix.Info
Imports System.Runtime.InteropServices

Partial Public Class ProprietàConnettoreBrariDex
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Each change handler below reports an edit only while SwFinestraInCaricamento is False. When
    ''' the flag is True, values set on the controls raise no ValoriModificati, so they are not
    ''' reported as user changes.
    ''' </summary>
    Private Sub RadioButtonAggiornaMAC_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonAggiornaMAC.CheckedChanged
        If Not (SwFinestraInCaricamento) Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub ImageComboOrganizzazioni_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboOrganizzazioni.SelectedIndexChanged
        If Not (SwFinestraInCaricamento) Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub TextBoxDominioWorkGroup_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDominioWorkGroup.TextChanged
        If Not (SwFinestraInCaricamento) Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub RadioButtonTipoLogCritici_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonTipoLogCritici.CheckedChanged
        If Not (SwFinestraInCaricamento) Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub RadioButtonTipoLogCriticiWarning_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonTipoLogCriticiWarning.CheckedChanged
        If Not (SwFinestraInCaricamento) Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    Private Sub RadioButtonTipoLogCriticiWarningInfo_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonTipoLogCriticiWarningInfo.CheckedChanged
        If Not (SwFinestraInCaricamento) Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    ''' <summary>
    ''' When the user leaves the box and its trimmed text is empty, the domain/workgroup limit
    ''' checkbox is cleared. For example, "   " turns the limit off, so the run handlers never send
    ''' a blank limit while the checkbox stays checked.
    ''' </summary>
    Private Sub TextBoxDominioWorkGroup_Leave(sender As Object, e As EventArgs) Handles TextBoxDominioWorkGroup.Leave
        If (Trim(TextBoxDominioWorkGroup.Text) = "") Then
            CheckBoxLimitaContestoDominioWorkGroup.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' The enabled state of the limit spinner follows the checkbox only outside loading, because
    ''' the whole body sits inside the SwFinestraInCaricamento guard. While loading, the spinner
    ''' keeps whatever Enabled value it already had.
    ''' </summary>
    Private Sub CheckBoxInserisciInCarico_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxInserisciInCarico.CheckedChanged
        If Not (SwFinestraInCaricamento) Then
            RaiseEvent ValoriModificati()
            If (CheckBoxInserisciInCarico.Checked) Then
                UpDownLimitePostazioneCarico.Enabled = True
            Else
                UpDownLimitePostazioneCarico.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends an incremental update command using the current tab limits. The four run and schedule
    ''' buttons are disabled first and stay disabled when this handler returns, on every path.
    ''' </summary>
    Private Sub ButtonEseguiAggiornamentoIncrementale_Click(sender As Object, e As EventArgs) Handles ButtonEseguiAggiornamentoIncrementale.Click
        ButtonEseguiAggiornamentoCompleto.Enabled = False
        ButtonPianificaAggiornamentoCompleto.Enabled = False
        ButtonEseguiAggiornamentoIncrementale.Enabled = False
        ButtonPianificaAggiornamentoIncrementale.Enabled = False
        ' Lets the disabled buttons repaint before the remote call blocks the UI thread.
        System.Windows.Forms.Application.DoEvents()

        If (SwConsoleOnLine) Then
            Cursor = Cursors.WaitCursor


            If (OggettoRemoto IsNot Nothing) Then
                ' The organization limit and the new-machine settings travel together. Checking
                ' "insert in carico" has no effect unless the organization limit is also checked.
                If (CheckBoxLimitaContestoOrganizzazione.Checked) Then
                    SIDOrganizzazioneLimite = ImageComboOrganizzazioni.SelectedItem.Tag

                    SwCreaMacchineNuoveInCarico = CheckBoxInserisciInCarico.Checked
                    If (SwCreaMacchineNuoveInCarico) Then
                        ' The spinner's Decimal value is assigned to LimiteMacchineNuoveInCarico.
                        ' When the checkbox is off, 0 is sent instead.
                        LimiteMacchineNuoveInCarico = UpDownLimitePostazioneCarico.Value
                    Else
                        LimiteMacchineNuoveInCarico = 0
                    End If
                Else
                    ' With no organization limit, GUID_NULLO is sent as the organization and
                    ' new-machine creation is forced off with a limit of 0.
                    SIDOrganizzazioneLimite = GUID_NULLO
                    SwCreaMacchineNuoveInCarico = False
                    LimiteMacchineNuoveInCarico = 0
                End If
                If (CheckBoxLimitaContestoDominioWorkGroup.Checked) Then
                    ' The domain text is trimmed, so "  SALES " is sent as "SALES". An unchecked
                    ' box sends an empty string.
                    DominioWorkGroupLimite = Trim(TextBoxDominioWorkGroup.Text)
                Else
                    DominioWorkGroupLimite = ""
                End If


                ' The update kind is AGGIORNAMENTO_INCREMENTALE. TipoAggiornamento is passed as it
                ' is, since it is not set in this handler. DATA_DUMMY fills the date argument.
                OggettoRemoto.EseguiAggiornamentoOneWay(BrariDex.MetodiRemoti.EsecuzioneTipoAggiornamento.AGGIORNAMENTO_INCREMENTALE, TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, DATA_DUMMY)


            Else
                MsgBox(My.Resources.Problemi_di_comunicazione_con_il_servizio_di_aggiornamento_Il_comando_di_esecuzione_del_servizio_non_è_stato_inviato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            ' The cursor is reset only inside the online branch, because the WaitCursor is set
            ' only there.
            Cursor = Cursors.Default

        Else
            MsgBox(My.Resources.La_console_del_servizio_non_è_raggiungibile_Controllare_le_impostazioni_della_porta_ed_eventualmente_riavviare_il_servizio, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

    Private Sub ButtonEseguiAggiornamentoCompleto_Click(sender As Object, e As EventArgs) Handles ButtonEseguiAggiornamentoCompleto.Click
        ' A full update runs only if the user answers Yes. On No the buttons keep their state and
        ' nothing is sent.
        If (MsgBox(My.Resources.L_esecuzione_di_un_aggiornamento_completo_da_un_database_Microsoft_SCCM_o_RALBETO_può_richiedere_molto_tempo_e_ridurre_sensibilmente_le_risorse_del_server_lungo_tutta_la_sua_durata_Vuoi_procedere, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Attenzione) = vbYes) Then

            ButtonEseguiAggiornamentoCompleto.Enabled = False
            ButtonPianificaAggiornamentoCompleto.Enabled = False
            ButtonEseguiAggiornamentoIncrementale.Enabled = False
            ButtonPianificaAggiornamentoIncrementale.Enabled = False
            System.Windows.Forms.Application.DoEvents()

            If (SwConsoleOnLine) Then
                Cursor = Cursors.WaitCursor


                If (OggettoRemoto IsNot Nothing) Then
                    If (CheckBoxLimitaContestoOrganizzazione.Checked) Then
                        SIDOrganizzazioneLimite = ImageComboOrganizzazioni.SelectedItem.Tag

                        SwCreaMacchineNuoveInCarico = CheckBoxInserisciInCarico.Checked
                        If (SwCreaMacchineNuoveInCarico) Then
                            LimiteMacchineNuoveInCarico = UpDownLimitePostazioneCarico.Value
                        Else
                            LimiteMacchineNuoveInCarico = 0
                        End If
                    Else
                        SIDOrganizzazioneLimite = GUID_NULLO
                        SwCreaMacchineNuoveInCarico = False
                        LimiteMacchineNuoveInCarico = 0
                    End If
                    If (CheckBoxLimitaContestoDominioWorkGroup.Checked) Then
                        DominioWorkGroupLimite = Trim(TextBoxDominioWorkGroup.Text)
                    Else
                        DominioWorkGroupLimite = ""
                    End If

                    ' Same arguments as the incremental handler except for AGGIORNAMENTO_TOTALE.
                    ' The limit fields are recomputed here, so the two handlers never reuse each
                    ' other's values.
                    OggettoRemoto.EseguiAggiornamentoOneWay(BrariDex.MetodiRemoti.EsecuzioneTipoAggiornamento.AGGIORNAMENTO_TOTALE, TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, DATA_DUMMY)

                Else
                    MsgBox(My.Resources.Problemi_di_comunicazione_con_il_servizio_di_aggiornamento_Il_comando_di_esecuzione_del_servizio_non_è_stato_inviato, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

                Cursor = Cursors.Default

            Else

                MsgBox(My.Resources.La_console_del_servizio_non_è_raggiungibile_Controllare_le_impostazioni_della_porta_ed_eventualmente_riavviare_il_servizio, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Reads, edits and saves the full-update schedule, then optionally restarts the service so the
    ''' change applies. Each stage runs only if the one before it succeeded.
    ''' </summary>
    Private Sub ButtonPianificaAggiornamentoCompleto_Click(sender As Object, e As EventArgs) Handles ButtonPianificaAggiornamentoCompleto.Click
        Dim SwErrore As Boolean = False
        Dim StringaErrore As String = ""
        Dim SwSuccesso As LanleRixCon.MetodiRemoti.ReturnGestionePianificazione
        Dim FormPianificazione As New FormProprietàConnettorePianificazione
        Dim SwErroreComunicazione As Boolean = False
        Dim PrimaPianificazioneAbil As Boolean
        ' These locals are the starting schedule values handed to LeggiAggiornamentoCompleto: no
        ' date, periodicity 10, and only Saturday and Sunday selected.
        Dim PrimaPianificazioneData As Date = DATA_DUMMY
        Dim PrimaPianificazionePeriodicità As Int16 = 10
        Dim SwGiornoLunedi As Boolean = False
        Dim SwGiornoMartedi As Boolean = False
        Dim SwGiornoMercoledi As Boolean = False
        Dim SwGiornoGiovedi As Boolean = False
        Dim SwGiornoVenerdi As Boolean = False
        Dim SwGiornoSabato As Boolean = True
        Dim SwGiornoDomenica As Boolean = True


        ' If the read fails for any reason, the error is shown and the method ends without showing
        ' the dialog. A missing OggettoRemoto also ends up here.
        Try
            OggettoRemoto.LeggiAggiornamentoCompleto(PrimaPianificazioneAbil, PrimaPianificazioneData, PrimaPianificazionePeriodicità, SwGiornoLunedi, SwGiornoMartedi, SwGiornoMercoledi, SwGiornoGiovedi, SwGiornoVenerdi, SwGiornoSabato, SwGiornoDomenica)

        Catch ex As Exception
            SwErrore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not (SwErrore) Then
            If (PrimaPianificazioneAbil) Then
                ' A schedule marked enabled but still holding DATA_DUMMY as its date is shown in
                ' the dialog as disabled.
                If (PrimaPianificazioneData = DATA_DUMMY) Then
                    PrimaPianificazioneAbil = False
                End If
            End If

            ' The save goes ahead only when ShowDialogConDati returns True. The same locals are
            ' then passed on to PianificaAggiornamentoCompleto.
            If (FormPianificazione.ShowDialogConDati(PrimaPianificazioneAbil, PrimaPianificazioneData, PrimaPianificazionePeriodicità, SwGiornoLunedi, SwGiornoMartedi, SwGiornoMercoledi, SwGiornoGiovedi, SwGiornoVenerdi, SwGiornoSabato, SwGiornoDomenica)) Then
                Try
                    SwSuccesso = OggettoRemoto.PianificaAggiornamentoCompleto(PrimaPianificazioneAbil, PrimaPianificazioneData, PrimaPianificazionePeriodicità, SwGiornoLunedi, SwGiornoMartedi, SwGiornoMercoledi, SwGiornoGiovedi, SwGiornoVenerdi, SwGiornoSabato, SwGiornoDomenica)
                Catch ex As Exception
                    ' An exception is folded into the FALLITA result and its message is kept, so a
                    ' single check below covers both a thrown error and a reported failure.
                    SwSuccesso = LanleRixCon.MetodiRemoti.ReturnGestionePianificazione.MODIFICA_PIANIFICAZIONE_FALLITA
                    StringaErrore = ex.Message
                End Try

                ' Any result other than ESEGUITA counts as a failure. The exception text is shown
                ' if there is one, otherwise the generic server-error message.
                If (SwSuccesso <> LanleRixCon.MetodiRemoti.ReturnGestionePianificazione.MODIFICA_PIANIFICAZIONE_ESEGUITA) Then
                    If (Trim(StringaErrore) <> "") Then
                        MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Else
                        MsgBox(My.Resources.Il_server_remoto_ha_rilevato_errori_durante_la_registrazione_della_pianificazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Else
                    ' The schedule is saved on the server at this point, so ValoriModificati is
                    ' raised whether or not the user then chooses to restart.
                    RaiseEvent ValoriModificati()

                    If (MsgBox(My.Resources.Le_modifiche_apportate_richiedono_il_riavvio_del_servizio_per_la_loro_applicazione_Vuoi_riavviare_il_servizio, MsgBoxStyle.Question + MsgBoxStyle.OkCancel, My.Resources.Attenzione) = vbOK) Then

                        ' The restart steps run only if TestaConnessioneConsole returns True.
                        ' Otherwise the user is told that changes can't be written while the
                        ' console is offline.
                        If (TestaConnessioneConsole()) Then
                            System.Windows.Forms.Application.DoEvents()
                            Cursor = Cursors.AppStarting

                            ' A nonzero return from ImpostaAggiornamento or ImpostaTipoLog only
                            ' shows a warning. The service restart below goes ahead anyway.
                            If (ImpostaAggiornamento() <> 0) Then
                                MsgBox(My.Resources.Impossibile_modificare_la_modalità_di_aggiornamento_dei_dati_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If
                            If (ImpostaTipoLog() <> 0) Then
                                MsgBox(My.Resources.Impossibile_modificare_la_modalità_di_registrazione_degli_eventi_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If

                            ' The restart depends on the current service state. Any pending state
                            ' refuses the restart. Running means stop then start, Paused means
                            ' continue, stop, then start, and Stopped means start only.
                            Select Case ServiceControllerBrariDex.Status
                                Case ServiceControllerStatus.ContinuePending
                                    MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Case ServiceControllerStatus.PausePending
                                    MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Case ServiceControllerStatus.StartPending
                                    MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Case ServiceControllerStatus.StopPending
                                    MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Case ServiceControllerStatus.Running
                                    ' Stop, then Start only if the stop reached Stopped.
                                    ' The wait for Stopped gives up after 30 seconds. The DoEvents
                                    ' before it lets one repaint through first.
                                    ButtonAvvia.Enabled = False
                                    Try
                                        ServiceControllerBrariDex.Stop()
                                        System.Windows.Forms.Application.DoEvents()
                                        ServiceControllerBrariDex.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(30))
                                    Catch ex As Exception
                                        ' SwErroreComunicazione is shared by every step in this
                                        ' Select. Once a step throws, including the
                                        ' TimeoutException from WaitForStatus after 30 seconds,
                                        ' the later steps are skipped.
                                        SwErroreComunicazione = True
                                    End Try
                                    If (SwErroreComunicazione) Then
                                        MsgBox(My.Resources.Impossibile_arrestare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Else
                                        Try
                                            ServiceControllerBrariDex.Start()
                                            System.Windows.Forms.Application.DoEvents()
                                            ServiceControllerBrariDex.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
                                        Catch ex As Exception
                                            SwErroreComunicazione = True
                                        End Try
                                        If (SwErroreComunicazione) Then
                                            MsgBox(My.Resources.Impossibile_avviare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                        End If
                                    End If
                                ' A paused service is first continued and confirmed Running, and
                                ' only then stopped and started. A failure at any step shows that
                                ' step's message and ends the sequence.
                                Case ServiceControllerStatus.Paused
                                    ' Only ButtonRiprendi is disabled here, and ButtonAvvia only
                                    ' in the Running case. This handler re-enables neither.
                                    ButtonRiprendi.Enabled = False
                                    Try
                                        ServiceControllerBrariDex.[Continue]()
                                        System.Windows.Forms.Application.DoEvents()
                                        ServiceControllerBrariDex.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
                                    Catch ex As Exception
                                        SwErroreComunicazione = True
                                    End Try
                                    If (SwErroreComunicazione) Then
                                        MsgBox(My.Resources.Impossibile_riprendere_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Else
                                        Try
                                            ServiceControllerBrariDex.Stop()
                                            System.Windows.Forms.Application.DoEvents()
                                            ServiceControllerBrariDex.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(30))
                                        Catch ex As Exception
                                            SwErroreComunicazione = True
                                        End Try
                                        If (SwErroreComunicazione) Then
                                            MsgBox(My.Resources.Impossibile_arrestare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                        Else
                                            Try
                                                ServiceControllerBrariDex.Start()
                                                System.Windows.Forms.Application.DoEvents()
                                                ServiceControllerBrariDex.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
                                            Catch ex As Exception
                                                SwErroreComunicazione = True
                                            End Try
                                            If (SwErroreComunicazione) Then
                                                MsgBox(My.Resources.Impossibile_avviare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                            End If
                                        End If
                                    End If
                                ' A stopped service is simply started and given up to 30 seconds
                                ' to reach Running.
                                Case ServiceControllerStatus.Stopped
                                    Try
                                        ServiceControllerBrariDex.Start()
                                        System.Windows.Forms.Application.DoEvents()
                                        ServiceControllerBrariDex.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
                                    Catch ex As Exception
                                        SwErroreComunicazione = True
                                    End Try
                                    If (SwErroreComunicazione) Then
                                        MsgBox(My.Resources.Impossibile_avviare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End If
                            End Select

                            ' ValoriSalvati is raised once the state handling ends, whatever its
                            ' outcome, including the refused pending states and failed stop or
                            ' start steps.
                            RaiseEvent ValoriSalvati()

                            Cursor = Cursors.Default
                        Else
                            MsgBox(My.Resources.Impossibile_scrivere_le_modifiche_quando_la_console_del_servizio_è_off_line, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If

                    End If

                End If

            End If
        End If

    End Sub

End Class
