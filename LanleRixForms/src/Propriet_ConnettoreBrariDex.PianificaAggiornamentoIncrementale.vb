' Edits the incremental-update schedule held by OggettoRemoto and, if the user agrees, restarts
' the Windows service behind ServiceControllerBrariDex so the change takes effect. The click
' handler reads the current schedule through ByRef arguments and shows it in
' FormProprietàConnettorePianificazione. It then sends the resulting values back, calls
' ImpostaAggiornamento and ImpostaTipoLog, and drives the service through stop, continue and start
' steps chosen by its current status. Two parameterless events report edits and saves to the host.
' The numeric-field handlers raise the edit event only while SwFinestraInCaricamento is False, so
' filling the controls during loading does not count as a change.
Imports System.ServiceProcess
Imports LanleRix.SX.Registro.LetturaScrittura
Imports LanleRix.SOC.Util.RecuperaCaption
Imports LanleRix.SOC.Util

Partial Public Class ProprietàConnettoreBrariDex
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The signature has no parameters, so subscribers learn only that some value changed, not
    ''' which one or its new content.
    ''' </summary>
    Public Delegate Sub ValoriModificatiEventHandler()
    ''' <summary>
    ''' The save notification also carries no data, and it is raised after the service step whether
    ''' or not that step succeeded.
    ''' </summary>
    Public Delegate Sub ValoriSalvatiEventHandler()

    ''' <summary>
    ''' Runs read, edit, write and restart in that order, each stage gated on the one before. A read
    ''' failure ends the handler. A cancelled dialog ends it with nothing sent. Only a confirmed
    ''' restart prompt leads to the console and service work.
    ''' </summary>
    Private Sub ButtonPianificaAggiornamentoIncrementale_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonPianificaAggiornamentoIncrementale.Click

        ' This flag is the only route from the read's Catch to the check below, and it is what
        ' keeps the dialog from opening after a failed read.
        Dim ErroreRecuperaPianificaAggiornamentoIncrementale As Boolean = False
        ' This stays empty unless the write call throws, which lets the failure branch pick
        ' between the exception text and the generic server message.
        Dim MessaggioRecuperaPianificaAggiornamentoIncrementale As String = ""

        ' Both branches of the write Try assign this, so it always holds a value by the time it is
        ' compared.
        Dim RispostaGestionePianificazione As BrariDex.MetodiRemoti.ReturnGestionePianificazione

        Dim FormProprietàConnettorePianificazione As New FormProprietàConnettorePianificazione
        ' A single flag is shared by every stop, continue and start step, and it is never reset.
        ' Once a step fails, every later step in the same branch is skipped.
        Dim WaitForStatusError As Boolean = False

        Dim ProgrammatoRecuperaPianificaAggiornamentoIncrementale As Boolean
        Dim DataPianificaAggiornamentoIncrementale As Date
        Dim GGPianificaAggiornamentoIncrementale As Int16
        Dim DomeniciPianificaAggiornamentoIncrementale As Boolean
        Dim LuneriPianificaAggiornamentoIncrementale As Boolean
        Dim MartediPianificaAggiornamentoIncrementale As Boolean
        Dim MercolediPianificaAggiornamentoIncrementale As Boolean
        Dim GiovediPianificaAggiornamentoIncrementale As Boolean
        Dim VenerediPianificaAggiornamentoIncrementale As Boolean
        Dim SabatoPianificaAggiornamentoIncrementale As Boolean

        Try
            ' These variables are filled through the call's arguments. Their values after this
            ' call are what the dialog shows.
            Me.OggettoRemoto.LeggiAggiornamentoIncrementale(ProgrammatoRecuperaPianificaAggiornamentoIncrementale, DataPianificaAggiornamentoIncrementale, _
                                                    GGPianificaAggiornamentoIncrementale, _
                                                    LuneriPianificaAggiornamentoIncrementale, MartediPianificaAggiornamentoIncrementale, _
                                                    MercolediPianificaAggiornamentoIncrementale, GiovediPianificaAggiornamentoIncrementale, _
                                                    VenerediPianificaAggiornamentoIncrementale, SabatoPianificaAggiornamentoIncrementale, DomeniciPianificaAggiornamentoIncrementale)

        Catch ex As Exception
            ' Any failure reading the current schedule, including a Nothing OggettoRemoto, ends
            ' the handler here with an error message, without opening the dialog.
            ErroreRecuperaPianificaAggiornamentoIncrementale = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not (ErroreRecuperaPianificaAggiornamentoIncrementale) Then
            ' If the schedule is flagged as programmed but its date equals the DATA_DUMMY
            ' sentinel, it is treated as unscheduled. The dialog then opens with scheduling off
            ' instead of showing the placeholder date as real.
            If (ProgrammatoRecuperaPianificaAggiornamentoIncrementale = True) AndAlso (DataPianificaAggiornamentoIncrementale = DATA_DUMMY) Then
                ProgrammatoRecuperaPianificaAggiornamentoIncrementale = False
            End If


            ' The same variables are later passed to the write call, so whatever they hold after
            ' the dialog closes is what the server receives. A False return, such as a cancel,
            ' sends nothing and skips the restart prompt.
            If (FormProprietàConnettorePianificazione.ShowDialogConDati(ProgrammatoRecuperaPianificaAggiornamentoIncrementale, DataPianificaAggiornamentoIncrementale, _
                        GGPianificaAggiornamentoIncrementale, LuneriPianificaAggiornamentoIncrementale, MartediPianificaAggiornamentoIncrementale, _
                        MercolediPianificaAggiornamentoIncrementale, GiovediPianificaAggiornamentoIncrementale, VenerediPianificaAggiornamentoIncrementale, SabatoPianificaAggiornamentoIncrementale, DomeniciPianificaAggiornamentoIncrementale)) Then


                Try
                    RispostaGestionePianificazione = Me.OggettoRemoto.PianificaAggiornamentoIncrementale(ProgrammatoRecuperaPianificaAggiornamentoIncrementale, DataPianificaAggiornamentoIncrementale, _
                        GGPianificaAggiornamentoIncrementale, LuneriPianificaAggiornamentoIncrementale, MartediPianificaAggiornamentoIncrementale, _
                        MercolediPianificaAggiornamentoIncrementale, GiovediPianificaAggiornamentoIncrementale, VenerediPianificaAggiornamentoIncrementale, SabatoPianificaAggiornamentoIncrementale, DomeniciPianificaAggiornamentoIncrementale)
                Catch ex As Exception
                    ' A thrown write is turned into the failed result, and its message is kept.
                    ' The comparison below therefore treats exceptions and server refusals the
                    ' same way.
                    RispostaGestionePianificazione = BrariDex.MetodiRemoti.ReturnGestionePianificazione.MODIFICA_PIANIFICAZIONE_FALLITA
                    MessaggioRecuperaPianificaAggiornamentoIncrementale = ex.Message
                End Try

                If (RispostaGestionePianificazione <> BrariDex.MetodiRemoti.ReturnGestionePianificazione.MODIFICA_PIANIFICAZIONE_ESEGUITA) Then
                    ' If the exception text is blank, or no exception occurred but the server
                    ' returned something other than ESEGUITA, the generic resource message is
                    ' shown instead.
                    If (Trim(MessaggioRecuperaPianificaAggiornamentoIncrementale) <> "") Then
                        MsgBox(MessaggioRecuperaPianificaAggiornamentoIncrementale, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Else
                        MsgBox(My.Resources.Il_server_remoto_ha_rilevato_errori_durante_la_registrazione_della_pianificazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Else
                    ' The change event fires only when the server confirms the new schedule.
                    RaiseEvent ValoriModificati()
                End If

                ' The restart prompt appears even when the schedule write failed just above.
                ' Answering Cancel leaves the service untouched.
                If (MsgBox(My.Resources.Le_modifiche_apportate_richiedono_il_riavvio_del_servizio_per_la_loro_applicazione_Vuoi_riavviare_il_servizio, MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, My.Resources.Attenzione) = MsgBoxResult.Ok) Then

                    'Riavvio del servizio

                    If Me.TestaConnessioneConsole Then


                        ' Pending UI messages are processed first so the closed dialogs repaint
                        ' before the long synchronous work below. The busy cursor set next is
                        ' restored only at the end of this branch.
                        Application.DoEvents()
                        Me.Cursor = Cursors.AppStarting


                        ' A failure here, or in the log-type call below, shows a message but does
                        ' not stop the restart that follows.
                        If (ImpostaAggiornamento() <> BrariDex.MetodiRemoti.ReturnGestioneTipoAggiornamento.MODIFICA_TIPO_AGGIORNAMENTO_ESEGUITA) Then
                            MsgBox(My.Resources.Impossibile_modificare_la_modalità_di_aggiornamento_dei_dati_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                        If (ImpostaTipoLog() <> BrariDex.MetodiRemoti.ReturnGestioneTipoAggiornamento.MODIFICA_TIPO_AGGIORNAMENTO_ESEGUITA) Then
                            MsgBox(My.Resources.Impossibile_modificare_la_modalità_di_registrazione_degli_eventi_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If


                        ' The cases cover all seven ServiceControllerStatus values. A service in
                        ' any pending state is refused outright and is not waited on.
                        Select Case Me.ServiceControllerBrariDex.Status
                            Case ServiceProcess.ServiceControllerStatus.ContinuePending
                                MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Case ServiceProcess.ServiceControllerStatus.PausePending
                                MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Case ServiceProcess.ServiceControllerStatus.StartPending
                                MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Case ServiceProcess.ServiceControllerStatus.StopPending
                                MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                ' - The service is running.
                            Case ServiceProcess.ServiceControllerStatus.Running
                                ' Restart
                                Me.ButtonAvvia.Enabled = False
                                ' Restarting from Running is done as a stop followed by a start.
                                ' Each wait lasts up to 30 seconds, so the UI can block for about
                                ' a minute in total.
                                Try
                                    Me.ServiceControllerBrariDex.Stop()
                                    Application.DoEvents()
                                    ' WaitForStatus gives up after 30 seconds. Exceptions from
                                    ' Stop or the wait set the flag instead of escaping.
                                    Me.ServiceControllerBrariDex.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(30))
                                Catch ex As Exception
                                    WaitForStatusError = True
                                End Try
                                ' The start is tried only if the stop completed. If the stop times
                                ' out, a single message is shown and the service is left as it is.
                                If (WaitForStatusError) Then
                                    MsgBox(My.Resources.Impossibile_arrestare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Else
                                    Try
                                        Me.ServiceControllerBrariDex.Start()
                                        Application.DoEvents()
                                        Me.ServiceControllerBrariDex.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
                                    Catch ex As Exception
                                        WaitForStatusError = True
                                    End Try
                                    ' - The service has not been started.
                                    If (WaitForStatusError) Then
                                        MsgBox(My.Resources.Impossibile_avviare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End If
                                End If
                                ' When in Pause
                            Case ServiceProcess.ServiceControllerStatus.Paused
                                ' A paused service is first continued, then fully stopped and
                                ' started again. In the worst case this is three 30-second waits.
                                ' For example, if Continue succeeds but Stop times out, only the
                                ' stop message is shown and Start is never called.
                                Me.ButtonRiprendi.Enabled = False
                                Try
                                    Me.ServiceControllerBrariDex.Continue()
                                    Application.DoEvents()
                                    Me.ServiceControllerBrariDex.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
                                Catch ex As Exception
                                    WaitForStatusError = True
                                End Try
                                If (WaitForStatusError) Then
                                    MsgBox(My.Resources.Impossibile_riprendere_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Else
                                    Try
                                        Me.ServiceControllerBrariDex.Stop()
                                        Application.DoEvents()
                                        Me.ServiceControllerBrariDex.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(30))
                                    Catch ex As Exception
                                        WaitForStatusError = True
                                    End Try
                                    If (WaitForStatusError) Then
                                        MsgBox(My.Resources.Impossibile_arrestare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Else
                                        Try
                                            Me.ServiceControllerBrariDex.Start()
                                            Application.DoEvents()
                                            Me.ServiceControllerBrariDex.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
                                        Catch ex As Exception
                                            WaitForStatusError = True
                                        End Try
                                        ' - The service has not been started.
                                        If (WaitForStatusError) Then
                                            MsgBox(My.Resources.Impossibile_avviare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                        End If
                                    End If
                                End If
                                ' When Stopped 
                            Case ServiceProcess.ServiceControllerStatus.Stopped

                                ' From Stopped, a single start is enough to apply the new
                                ' settings.
                                Try
                                    Me.ServiceControllerBrariDex.Start()
                                    Application.DoEvents()
                                    Me.ServiceControllerBrariDex.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
                                Catch ex As Exception
                                    WaitForStatusError = True
                                End Try
                                ' - The service has not been started.
                                If (WaitForStatusError) Then
                                    MsgBox(My.Resources.Impossibile_avviare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                End If
                        End Select

                        ' The save event fires after every status branch, including the
                        ' pending-state refusals and failed restarts.
                        RaiseEvent ValoriSalvati()
                        Me.Cursor = Cursors.Default

                    Else
                        ' When the console is offline, ImpostaAggiornamento, ImpostaTipoLog and
                        ' the restart are all skipped. The schedule written above stays on the
                        ' server.
                        MsgBox(My.Resources.Impossibile_scrivere_le_modifiche_quando_la_console_del_servizio_è_off_line, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                    ' fine riavvio servizio
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' SwFinestraInCaricamento suppresses events fired while the control fills its fields, so only
    ''' user edits mark the values as modified.
    ''' </summary>
    Private Sub UpDownLimitePostazioneCarico_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownLimitePostazioneCarico.ValueChanged
        If Not (SwFinestraInCaricamento) Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    ''' <summary>
    ''' Applies the same loading guard as the other numeric fields.
    ''' </summary>
    Private Sub UpDownConnectionTimeOut_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not (SwFinestraInCaricamento) Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    ''' <summary>
    ''' Applies the same loading guard: a change raises the edit event only after loading has
    ''' finished.
    ''' </summary>
    Private Sub UpDownGiorniCancellazioneLog_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpDownGiorniCancellazioneLog.ValueChanged
        If Not (SwFinestraInCaricamento) Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    ''' <summary>
    ''' Applies the same loading guard as the other numeric fields.
    ''' </summary>
    Private Sub UpDownAsyncQueryTimeOut_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not (SwFinestraInCaricamento) Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    ''' <summary>
    ''' Applies the same loading guard as the other numeric fields.
    ''' </summary>
    Private Sub UpDownSleepThreadTimeOut_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not (SwFinestraInCaricamento) Then
            RaiseEvent ValoriModificati()
        End If
    End Sub


End Class
