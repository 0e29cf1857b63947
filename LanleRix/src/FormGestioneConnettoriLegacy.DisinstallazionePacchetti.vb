#Region "Imports"

Imports LanleRix.MetodiComuni
Imports LanleRix.Struttura
Imports LanleRix.IconeHardware
Imports LanleRix.Forms
Imports LanleRix.Certificati
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.Registry

Imports System.Windows.Forms.DataVisualization.Charting
Imports System.ServiceProcess

#End Region

Partial Public Class FormGestioneConnettoriLegacy
    Inherits System.Windows.Forms.Form


#Region "Disinstalla/Aggiorna"

    ''' <summary>
    ''' Counts the connectors whose combo is set to Rimuovi and raises their change flags. Flags are
    ''' only set here, never cleared, so a flag raised earlier stays raised. Every combo must have a
    ''' selected item, or reading its Tag throws.
    ''' </summary>
    Public Function EnumeraDisinstallazioni() As Int16

        Dim NumDisinstallazioni As Int16 = 0

        If ImageComboBoxAzioneConnector.SelectedItem.Tag = TipoAzione.Rimuovi Then
            SwModificaStatoConnector_internal = True
            NumDisinstallazioni = NumDisinstallazioni + 1
        End If

        If ImageComboBoxAzioneWebConnector.SelectedItem.Tag = TipoAzione.Rimuovi Then
            SwModificaStatoWebConnector_internal = True
            NumDisinstallazioni = NumDisinstallazioni + 1
        End If

        If ImageComboBoxAzionePortalConnector.SelectedItem.Tag = TipoAzione.Rimuovi Then
            SwModificaStatoPortalConnector_internal = True
            NumDisinstallazioni = NumDisinstallazioni + 1
        End If

        If ImageComboBoxAzioneRALBETOConnector.SelectedItem.Tag = TipoAzione.Rimuovi Then
            SwModificaStatoRALBETOConnector_internal = True
            NumDisinstallazioni = NumDisinstallazioni + 1
        End If

        Return NumDisinstallazioni

    End Function

#End Region

#Region "Installazione/Disinstallazione Pacchetti"

    ''' <summary>
    ''' Runs every install and update first, in the order Connector, RALBETO, Web, Portal, and then
    ''' every removal in the same order. Each connector processed advances the overall bar by one.
    ''' After each step the close flag is checked, so a close request skips the steps still to come.
    ''' </summary>
    Public Sub InstallaRimuoviPacchetti()

        ' Snapshot of the chosen actions.
        ' ScaricaPacchettoDisinstallaVecchioInstallaNuovoAvviaServizio reads these to decide
        ' whether an update removes the old package first.
        TipoAzioneConnector_internal = CType(ImageComboBoxAzioneConnector.SelectedItem.Tag, TipoAzione)
        TipoAzioneWebConnector_internal = CType(ImageComboBoxAzioneWebConnector.SelectedItem.Tag, TipoAzione)
        TipoAzioneRALBETOConnector_internal = CType(ImageComboBoxAzioneRALBETOConnector.SelectedItem.Tag, TipoAzione)
        TipoAzionePortalConnector_internal = CType(ImageComboBoxAzionePortalConnector.SelectedItem.Tag, TipoAzione)

        'esamino sequenzialmente i casi

        'controllo se ci sono azioni da compiere
        If Me.EnumeraInstallazioni() > 0 Then
            'ci sono azioni da compiere, le eseguo

            'completo la transizione del form
            System.Windows.Forms.Application.DoEvents()

#Region "Installazione"

            ' A connector is installed or updated only when its change flag is set and its combo
            ' asks for Installa or Aggiorna. The flag alone is not enough.
            If SwModificaStatoConnector_internal AndAlso (ImageComboBoxAzioneConnector.SelectedItem.Tag = TipoAzione.Installa Or ImageComboBoxAzioneConnector.SelectedItem.Tag = TipoAzione.Aggiorna) Then
                'disinstallo e installo l'unità installata

                'chiamo il metodo che effettua l'installazione/disinstallazione/aggiornamento del pacchetto
                If Not Me.ScaricaPacchettoDisinstallaVecchioInstallaNuovoAvviaServizio(Prodotto.LanleRixConnector) AndAlso Not SwRichiestaChiusuraForm_internal Then
                    ' A failure is reported only when no close was requested, so aborting the
                    ' window does not raise a chain of error messages.
                    MsgBox(My.Resources.Resources.Errore_durante_l_installazione_di & " " & My.Resources.Resources.LanleRix_Connector, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End If
                Try
                    ' Setting Value above Maximum throws ArgumentOutOfRangeException. The
                    ' exception is ignored so that a miscounted maximum cannot stop the remaining
                    ' steps.
                    ProgressBarProgressoComplessivo.Value = ProgressBarProgressoComplessivo.Value + 1
                Catch ex As Exception

                End Try
                ' The work runs on the UI thread. DoEvents repaints the bars and labels and
                ' handles pending window messages, including a close. That is why the next step
                ' tests the close flag again.
                System.Windows.Forms.Application.DoEvents()
            End If

            'chiamo il metodo che effettua l'installazione/disinstallazione/aggiornamento del pacchetto BrariDexConnector

            If Not SwRichiestaChiusuraForm_internal AndAlso SwModificaStatoRALBETOConnector_internal AndAlso (ImageComboBoxAzioneRALBETOConnector.SelectedItem.Tag = TipoAzione.Installa Or ImageComboBoxAzioneRALBETOConnector.SelectedItem.Tag = TipoAzione.Aggiorna) Then
                'disinstallo e installo l'unità installata

                'chiamo il metodo che effettua l'installazione/disinstallazione/aggiornamento del pacchetto
                If Not Me.ScaricaPacchettoDisinstallaVecchioInstallaNuovoAvviaServizio(Prodotto.BrariDexConnector) AndAlso Not SwRichiestaChiusuraForm_internal Then
                    MsgBox(My.Resources.Resources.Errore_durante_l_installazione_di & " " & My.Resources.Resources.LanleRix_Connector_per_Microsoft_SCCM, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End If
                Try
                    ProgressBarProgressoComplessivo.Value = ProgressBarProgressoComplessivo.Value + 1
                Catch ex As Exception

                End Try
                System.Windows.Forms.Application.DoEvents()
            End If

            If Not SwRichiestaChiusuraForm_internal AndAlso SwModificaStatoWebConnector_internal AndAlso (ImageComboBoxAzioneWebConnector.SelectedItem.Tag = TipoAzione.Installa Or ImageComboBoxAzioneWebConnector.SelectedItem.Tag = TipoAzione.Aggiorna) Then
                'disinstallo e installo l'unità installata

                'chiamo il metodo che effettua l'installazione/disinstallazione/aggiornamento del pacchetto
                If Not Me.ScaricaPacchettoDisinstallaVecchioInstallaNuovoAvviaServizio(Prodotto.LanleRixWebConnector) AndAlso Not SwRichiestaChiusuraForm_internal Then
                    MsgBox(My.Resources.Resources.Errore_durante_l_installazione_di & " " & My.Resources.Resources.LanleRix_Web_Connector, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End If
                Try
                    ProgressBarProgressoComplessivo.Value = ProgressBarProgressoComplessivo.Value + 1
                Catch ex As Exception

                End Try
                System.Windows.Forms.Application.DoEvents()
            End If

            If Not SwRichiestaChiusuraForm_internal AndAlso SwModificaStatoPortalConnector_internal AndAlso (ImageComboBoxAzionePortalConnector.SelectedItem.Tag = TipoAzione.Installa Or ImageComboBoxAzionePortalConnector.SelectedItem.Tag = TipoAzione.Aggiorna) Then
                'disinstallo e installo l'unità installata

                'chiamo il metodo che effettua l'installazione/disinstallazione/aggiornamento del pacchetto
                If Not Me.ScaricaPacchettoDisinstallaVecchioInstallaNuovoAvviaServizio(Prodotto.LanleRixPortalConnector) AndAlso Not SwRichiestaChiusuraForm_internal Then
                    MsgBox(My.Resources.Resources.Errore_durante_l_installazione_di & " " & My.Resources.Resources.LanleRix_Portal_Connector, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End If
                Try
                    ProgressBarProgressoComplessivo.Value = ProgressBarProgressoComplessivo.Value + 1
                Catch ex As Exception

                End Try
                System.Windows.Forms.Application.DoEvents()
            End If

#End Region

        End If

#Region "Disinstallazioni"

        ' Removals start only if no close was requested during the install phase.
        If Not SwRichiestaChiusuraForm_internal Then

            'controllo se ci sono azioni da compiere
            If Me.EnumeraDisinstallazioni() > 0 Then

                ' Removals download nothing, so the download bar stays hidden for the whole phase.
                ProgressBarScaricamento.Visible = False

                'ci sono azioni da compiere, le eseguo

                'completo la transizione del form
                System.Windows.Forms.Application.DoEvents()

                'la terza fase consiste nelle disinstallazioni

                If SwModificaStatoConnector_internal AndAlso ImageComboBoxAzioneConnector.SelectedItem.Tag = TipoAzione.Rimuovi Then
                    'rimuovo l'unità installata

                    'chiamo il metodo che effettua l'installazione/disinstallazione/aggiornamento del pacchetto
                    If Not Me.DisinstallaPacchetto(Prodotto.LanleRixConnector) AndAlso Not SwRichiestaChiusuraForm_internal Then
                        MsgBox(My.Resources.Resources.Errore_durante_la_rimozione_di & " " & My.Resources.Resources.LanleRix_Connector, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End If
                    Try
                        ProgressBarProgressoComplessivo.Value = ProgressBarProgressoComplessivo.Value + 1
                    Catch ex As Exception

                    End Try
                    System.Windows.Forms.Application.DoEvents()
                End If

                If Not SwRichiestaChiusuraForm_internal AndAlso SwModificaStatoRALBETOConnector_internal AndAlso ImageComboBoxAzioneRALBETOConnector.SelectedItem.Tag = TipoAzione.Rimuovi Then
                    'rimuovo l'unità installata

                    'chiamo il metodo che effettua l'installazione/disinstallazione/aggiornamento del pacchetto
                    If Not Me.DisinstallaPacchetto(Prodotto.BrariDexConnector) AndAlso Not SwRichiestaChiusuraForm_internal Then
                        MsgBox(My.Resources.Resources.Errore_durante_la_rimozione_di & " " & My.Resources.Resources.LanleRix_Connector_per_Microsoft_SCCM, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End If
                    Try
                        ProgressBarProgressoComplessivo.Value = ProgressBarProgressoComplessivo.Value + 1
                    Catch ex As Exception

                    End Try
                    System.Windows.Forms.Application.DoEvents()

                End If

            End If

            If Not SwRichiestaChiusuraForm_internal AndAlso SwModificaStatoWebConnector_internal AndAlso ImageComboBoxAzioneWebConnector.SelectedItem.Tag = TipoAzione.Rimuovi Then
                'rimuovo l'unità installata

                'chiamo il metodo che effettua l'installazione/disinstallazione/aggiornamento del pacchetto
                If Not Me.DisinstallaPacchetto(Prodotto.LanleRixWebConnector) AndAlso Not SwRichiestaChiusuraForm_internal Then
                    MsgBox(My.Resources.Resources.Errore_durante_la_rimozione_di & " " & My.Resources.Resources.LanleRix_Web_Connector, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End If
                Try
                    ProgressBarProgressoComplessivo.Value = ProgressBarProgressoComplessivo.Value + 1
                Catch ex As Exception

                End Try
                System.Windows.Forms.Application.DoEvents()

            End If

            If Not SwRichiestaChiusuraForm_internal AndAlso SwModificaStatoPortalConnector_internal AndAlso ImageComboBoxAzionePortalConnector.SelectedItem.Tag = TipoAzione.Rimuovi Then
                'rimuovo l'unità installata

                'chiamo il metodo che effettua l'installazione/disinstallazione/aggiornamento del pacchetto
                If Not Me.DisinstallaPacchetto(Prodotto.LanleRixPortalConnector) AndAlso Not SwRichiestaChiusuraForm_internal Then
                    MsgBox(My.Resources.Resources.Errore_durante_la_rimozione_di & " " & My.Resources.Resources.LanleRix_Portal_Connector, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                End If
                Try
                    ProgressBarProgressoComplessivo.Value = ProgressBarProgressoComplessivo.Value + 1
                Catch ex As Exception

                End Try
                System.Windows.Forms.Application.DoEvents()

            End If

        End If

        ' The bar is forced to full at the end, even when steps were skipped, failed or cut short
        ' by a close request.
        ProgressBarProgressoComplessivo.Value = ProgressBarProgressoComplessivo.Maximum

#End Region

        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Downloads the package, removes the installed one for an update, then installs the downloaded
    ''' file. Each step runs only if the previous one succeeded and no close was requested. The
    ''' result of the last step attempted is returned.
    ''' </summary>
    Public Function ScaricaPacchettoDisinstallaVecchioInstallaNuovoAvviaServizio(ByVal TipoProdotto As Prodotto) As Boolean

        Dim TempCollection As New ArrayList
        Dim PercorsoPacchettoScaricato As String = ""
        ' Starts True, so a product with no Case below returns True without downloading or
        ' installing anything.
        Dim EsitoScaricamentoPacchetto As Boolean = True

        Select Case TipoProdotto

            Case Prodotto.LanleRixConnector

                'imposto l'icona del progress bar per il tempo di scaricamento
                ProgressBarScaricamento.Visible = True

                'effettuo lo scaricamento del pacchetto
                EsitoScaricamentoPacchetto = Me.ScaricaPacchetto(Prodotto.LanleRixConnector, PercorsoPacchettoScaricato)

                'nascondo l'immagine associata al progress bar che indica il fatto che sono in corso operazioni
                'di scaricamento
                ProgressBarScaricamento.Visible = False

                ' For Installa the package is installed directly. For Aggiorna the installed
                ' product code is removed first, and the package downloaded above is then
                ' installed.
                If EsitoScaricamentoPacchetto And Not SwRichiestaChiusuraForm_internal Then

                    'lo scaricamento del pacchetto è avvenuto correttamente, posso passare al passo successivo

                    'in caso di aggiornamento rimuovo prima il pacchetto installato
                    If TipoAzioneConnector_internal = TipoAzione.Aggiorna Then
                        ' A failed removal, for example a service the user chose not to keep
                        ' waiting for, leaves the result False. The install below is then skipped
                        ' and False is returned to the caller.
                        EsitoScaricamentoPacchetto = Me.DisinstallaPacchetto(Prodotto.LanleRixConnector)
                    End If
                    'procedo con la reinstallazione del pacchetto

                    If EsitoScaricamentoPacchetto And Not SwRichiestaChiusuraForm_internal Then
                        EsitoScaricamentoPacchetto = Me.InstallaPacchetto(Prodotto.LanleRixConnector, PercorsoPacchettoScaricato)
                    End If

                End If

            ' Same sequence as the Connector case, for the RALBETO connector.
            Case Prodotto.BrariDexConnector

                'imposto l'icona del progress bar per il tempo di scaricamento
                ProgressBarScaricamento.Visible = True

                'effettuo lo scaricamento del pacchetto
                EsitoScaricamentoPacchetto = Me.ScaricaPacchetto(Prodotto.BrariDexConnector, PercorsoPacchettoScaricato)

                'nascondo l'immagine associata al progress bar che indica il fatto che sono in corso operazioni
                'di scaricamento
                ProgressBarScaricamento.Visible = False

                If EsitoScaricamentoPacchetto And Not SwRichiestaChiusuraForm_internal Then

                    'lo scaricamento del pacchetto è avvenuto correttamente, posso passare al passo successivo

                    'in caso di aggiornamento rimuovo prima il pacchetto installato
                    If TipoAzioneRALBETOConnector_internal = TipoAzione.Aggiorna Then
                        EsitoScaricamentoPacchetto = Me.DisinstallaPacchetto(Prodotto.BrariDexConnector)
                    End If
                    'procedo con la reinstallazione del pacchetto

                    If EsitoScaricamentoPacchetto And Not SwRichiestaChiusuraForm_internal Then
                        EsitoScaricamentoPacchetto = Me.InstallaPacchetto(Prodotto.BrariDexConnector, PercorsoPacchettoScaricato)
                    End If

                End If

            ' Same sequence as the Connector case, for the Web connector.
            Case Prodotto.LanleRixWebConnector

                'imposto l'icona del progress bar per il tempo di scaricamento
                ProgressBarScaricamento.Visible = True

                'effettuo lo scaricamento del pacchetto
                EsitoScaricamentoPacchetto = Me.ScaricaPacchetto(Prodotto.LanleRixWebConnector, PercorsoPacchettoScaricato)

                'nascondo l'immagine associata al progress bar che indica il fatto che sono in corso operazioni
                'di scaricamento
                ProgressBarScaricamento.Visible = False

                If EsitoScaricamentoPacchetto And Not SwRichiestaChiusuraForm_internal Then

                    'lo scaricamento del pacchetto è avvenuto correttamente, posso passare al passo successivo

                    'in caso di aggiornamento rimuovo prima il pacchetto installato
                    If TipoAzioneWebConnector_internal = TipoAzione.Aggiorna Then
                        EsitoScaricamentoPacchetto = Me.DisinstallaPacchetto(Prodotto.LanleRixWebConnector)
                    End If
                    'procedo con la reinstallazione del pacchetto

                    If EsitoScaricamentoPacchetto And Not SwRichiestaChiusuraForm_internal Then
                        EsitoScaricamentoPacchetto = Me.InstallaPacchetto(Prodotto.LanleRixWebConnector, PercorsoPacchettoScaricato)
                    End If

                End If

            ' Same sequence as the Connector case, for the Portal connector.
            Case Prodotto.LanleRixPortalConnector

                'imposto l'icona del progress bar per il tempo di scaricamento
                ProgressBarScaricamento.Visible = True

                'effettuo lo scaricamento del pacchetto
                EsitoScaricamentoPacchetto = Me.ScaricaPacchetto(Prodotto.LanleRixPortalConnector, PercorsoPacchettoScaricato)

                'nascondo l'immagine associata al progress bar che indica il fatto che sono in corso operazioni
                'di scaricamento
                ProgressBarScaricamento.Visible = False

                If EsitoScaricamentoPacchetto And Not SwRichiestaChiusuraForm_internal Then

                    'lo scaricamento del pacchetto è avvenuto correttamente, posso passare al passo successivo

                    'in caso di aggiornamento rimuovo prima il pacchetto installato
                    If TipoAzionePortalConnector_internal = TipoAzione.Aggiorna Then
                        EsitoScaricamentoPacchetto = Me.DisinstallaPacchetto(Prodotto.LanleRixPortalConnector)
                    End If
                    'procedo con la reinstallazione del pacchetto

                    If EsitoScaricamentoPacchetto And Not SwRichiestaChiusuraForm_internal Then
                        EsitoScaricamentoPacchetto = Me.InstallaPacchetto(Prodotto.LanleRixPortalConnector, PercorsoPacchettoScaricato)
                    End If

                End If

        End Select

        ScaricaPacchettoDisinstallaVecchioInstallaNuovoAvviaServizio = EsitoScaricamentoPacchetto

    End Function

    ''' <summary>
    ''' Stops the product's Windows service on the local computer. It polls once a second for up to
    ''' ten passes and asks whether to retry when the service is still not stopped. Returns True
    ''' when the service was already stopped or stopped in time. Returns False when the user
    ''' declines a retry or Stop throws.
    ''' </summary>
    Public Function ArrestaServizio(ByVal TipoProdotto As Prodotto) As Boolean

        ' While this is True the outer loop runs again. It becomes False once the service is
        ' stopped, the user declines a retry, or Stop fails.
        Dim EsitoAvviamentoServizio As Boolean = True
        Dim Risposta As DialogResult
        Dim TestoErroreAvviamentoServizio As String = ""
        Dim EsitoArrestoServizio As Boolean = True
        Dim swErrore As Boolean = False
        Dim TimeSpanAttesaIntervalloStatoServizio As TimeSpan = TimeSpan.FromSeconds(1)
        Dim TimeSpanAttesaTotale As TimeSpan = TimeSpan.Zero
        Dim TimeSpanTimeoutTotale As TimeSpan = TimeSpan.FromSeconds(10)

        'mando un messaggio sullo stato del form
        LabelProgressoParziale.Text = My.Resources.Resources.Arresto_del_servizio
        ' The picture stays visible for the whole stop attempt, including retries, and is hidden
        ' again before returning.
        PictureBoxInstallazione.Visible = True
        System.Windows.Forms.Application.DoEvents()

        ' Only these two products have a service here. For any other product nothing is stopped
        ' and the method returns True.
        Select Case TipoProdotto

            Case Prodotto.LanleRixConnector

                ' "." is the local computer. The service name has to be set before Refresh so that
                ' Status describes this service. If no service with this name is installed,
                ' reading Status throws, and nothing in this method catches it.
                ServiceControllerLanleRixCon.MachineName = "."
                ServiceControllerLanleRixCon.ServiceName = "LanleRixCon"
                ServiceControllerLanleRixCon.Refresh()

                'spengo il servizio

                While EsitoAvviamentoServizio

                    If ServiceControllerLanleRixCon.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
                        While ServiceControllerLanleRixCon.Status <> ServiceProcess.ServiceControllerStatus.Stopped And
                                TimeSpanAttesaTotale < TimeSpanTimeoutTotale And
                                Not swErrore
                            ' Stop is only sent from Running or Paused. A service in a pending
                            ' state is waited on until it reaches one of these states or Stopped.
                            ' Once the state has moved to StopPending, Stop is not sent again.
                            If ServiceControllerLanleRixCon.Status = ServiceProcess.ServiceControllerStatus.Running Or ServiceControllerLanleRixCon.Status = ServiceProcess.ServiceControllerStatus.Paused Then
                                'lo stato attuale del servizio è tale per cui posso tentare di fermarlo
                                Try
                                    'stoppo il servizio
                                    ServiceControllerLanleRixCon.Stop()
                                Catch ex As Exception
                                    'segnalo l'impossibilità di stoppare il servizio
                                    swErrore = True
                                    ' A failing Stop ends the attempt without offering a retry.
                                    ' The inner loop exits, a critical message shows the system
                                    ' text, and the method returns False.
                                    TestoErroreAvviamentoServizio = ex.Message
                                End Try
                            End If
                            If Not swErrore Then
                                'attendo che lo stato del servizio divenga "stopped", controllando ogni secondo
                                'periodicamente lo stato del servizio
                                Try
                                    ' WaitForStatus throws a timeout exception when the service is
                                    ' still not Stopped after one second. That is the normal
                                    ' polling case, so it is ignored and the loop condition
                                    ' decides what happens next.
                                    ServiceControllerLanleRixCon.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped, TimeSpanAttesaIntervalloStatoServizio)
                                Catch ex As Exception

                                End Try
                                ' Each pass adds a full second, whether WaitForStatus returned
                                ' early or timed out. The 10 second limit is therefore ten passes,
                                ' not measured time. A service that reaches Stopped after 3.4 s
                                ' leaves the loop after four passes. One that never stops gives up
                                ' after ten passes, and the user is asked whether to retry.
                                TimeSpanAttesaTotale = TimeSpanAttesaTotale.Add(TimeSpanAttesaIntervalloStatoServizio)
                                ' Keeps the window responsive during a wait that can last ten
                                ' seconds per attempt.
                                System.Windows.Forms.Application.DoEvents()
                                ' ServiceController keeps the last Status it read until Refresh is
                                ' called. Without this the loop condition would keep seeing the
                                ' old state.
                                ServiceControllerLanleRixCon.Refresh()
                            End If
                        End While
                        If Not swErrore Then
                            'se lo stato è Stopped, ho finito, altrimenti chiedo se riprovare
                            If ServiceControllerLanleRixCon.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
                                If Trim(TestoErroreAvviamentoServizio) = "" Then
                                    'emetto resoconto sul mancato arresto del servizio e chiedo se riprovare
                                    Risposta = MsgBox(My.Resources.Resources.Il_servizio_non_è_stato_arrestato_nel_tempo_previsto & " " & My.Resources.Resources.Vuoi_riprovare, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione)
                                Else
                                    'emetto resoconto sul mancato arresto del servizio e chiedo se riprovare
                                    Risposta = MsgBox(My.Resources.Resources.Il_servizio_non_è_stato_arrestato_nel_tempo_previsto_fornendo_il_messaggio_di_errore & ": " & TestoErroreAvviamentoServizio & ". " & My.Resources.Resources.Vuoi_riprovare, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione)
                                End If
                                ' Answering No returns False, and DisinstallaPacchetto then skips
                                ' the msiexec run for this product.
                                If Risposta = vbNo Then
                                    'termino
                                    EsitoAvviamentoServizio = False
                                    EsitoArrestoServizio = False
                                Else
                                    'riprovo
                                    EsitoAvviamentoServizio = True
                                    ' Answering Yes restarts the count, so the service gets
                                    ' another ten passes.
                                    TimeSpanAttesaTotale = TimeSpan.Zero
                                End If
                            Else
                                'lo stato è Stopped
                                EsitoArrestoServizio = True
                                EsitoAvviamentoServizio = False
                            End If
                        Else
                            'è avvenuto un errore strutturale al tempo dello stoppaggio del servizio
                            MsgBox(My.Resources.Resources.Errori_durante_la_fase_di_arresto_del_servizio_Il_sistema_ha_risposto_con_il_messaggio & ": " & TestoErroreAvviamentoServizio, MsgBoxStyle.Critical, Nothing)
                            EsitoArrestoServizio = False
                            EsitoAvviamentoServizio = False
                        End If

                    Else
                        'se lo stato è già Stopped, ho finito con successo
                        EsitoArrestoServizio = True
                        EsitoAvviamentoServizio = False
                    End If

                End While

            ' Same stop sequence as above, for the BrariDex service.
            Case Prodotto.BrariDexConnector

                ServiceControllerBrariDex.MachineName = "."
                ServiceControllerBrariDex.ServiceName = "BrariDex"
                ServiceControllerBrariDex.Refresh()

                While EsitoAvviamentoServizio

                    If ServiceControllerBrariDex.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
                        While ServiceControllerBrariDex.Status <> ServiceProcess.ServiceControllerStatus.Stopped And
                                TimeSpanAttesaTotale < TimeSpanTimeoutTotale And
                                Not swErrore
                            If ServiceControllerBrariDex.Status = ServiceProcess.ServiceControllerStatus.Running Or ServiceControllerBrariDex.Status = ServiceProcess.ServiceControllerStatus.Paused Then
                                'lo stato attuale del servizio è tale per cui posso tentare di fermarlo
                                Try
                                    'stoppo il servizio
                                    ServiceControllerBrariDex.Stop()
                                Catch ex As Exception
                                    'segnalo l'impossibilità di stoppare il servizio
                                    swErrore = True
                                    TestoErroreAvviamentoServizio = ex.Message
                                End Try
                            End If
                            If Not swErrore Then
                                'attendo che lo stato del servizio divenga "stopped", controllando ogni secondo
                                'periodicamente lo stato del servizio
                                Try
                                    ServiceControllerBrariDex.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped, TimeSpanAttesaIntervalloStatoServizio)
                                Catch ex As Exception

                                End Try
                                TimeSpanAttesaTotale = TimeSpanAttesaTotale.Add(TimeSpanAttesaIntervalloStatoServizio)
                                System.Windows.Forms.Application.DoEvents()
                                ServiceControllerBrariDex.Refresh()
                            End If
                        End While
                        If Not swErrore Then
                            'se lo stato è Stopped, ho finito, altrimenti chiedo se riprovare
                            If ServiceControllerBrariDex.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
                                If Trim(TestoErroreAvviamentoServizio) = "" Then
                                    'emetto resoconto sul mancato arresto del servizio e chiedo se riprovare
                                    Risposta = MsgBox(My.Resources.Resources.Il_servizio_non_è_stato_arrestato_nel_tempo_previsto & " " & My.Resources.Resources.Vuoi_riprovare, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione)
                                Else
                                    'emetto resoconto sul mancato arresto del servizio e chiedo se riprovare
                                    Risposta = MsgBox(My.Resources.Resources.Il_servizio_non_è_stato_arrestato_nel_tempo_previsto_fornendo_il_messaggio_di_errore & ": " & TestoErroreAvviamentoServizio & ". " & My.Resources.Resources.Vuoi_riprovare, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Resources.Attenzione)
                                End If
                                If Risposta = vbNo Then
                                    'termino
                                    EsitoAvviamentoServizio = False
                                    EsitoArrestoServizio = False
                                Else
                                    'riprovo
                                    EsitoAvviamentoServizio = True
                                    TimeSpanAttesaTotale = TimeSpan.Zero
                                End If
                            Else
                                'lo stato è Stopped
                                EsitoArrestoServizio = True
                                EsitoAvviamentoServizio = False
                            End If
                        Else
                            'è avvenuto un errore strutturale al tempo dello stoppaggio del servizio
                            MsgBox(My.Resources.Resources.Errori_durante_la_fase_di_arresto_del_servizio_Il_sistema_ha_risposto_con_il_messaggio & ": " & TestoErroreAvviamentoServizio, MsgBoxStyle.Critical, Nothing)
                            EsitoArrestoServizio = False
                            EsitoAvviamentoServizio = False
                        End If

                    Else
                        'se lo stato è già Stopped, ho finito con successo
                        EsitoArrestoServizio = True
                        EsitoAvviamentoServizio = False
                    End If

                End While

        End Select

        'dismetto il form di progresso del servizio specifico
        PictureBoxInstallazione.Visible = False

        ArrestaServizio = EsitoArrestoServizio

    End Function

    ''' <summary>
    ''' Stops the product's service when it has one here, then runs the silent Windows Installer
    ''' uninstall of the recorded product code. When the service cannot be stopped, the result is
    ''' False and msiexec is not run.
    ''' </summary>
    Public Function DisinstallaPacchetto(ByVal TipoProdotto As Prodotto) As Boolean

        Dim EsitoDisinstallazionePacchetto As Boolean = True
        ' Guid.ToString gives the 36-character hyphenated form without braces. It is wrapped in
        ' braces because msiexec /x takes the product code in braced form.
        Dim ProductCodeInstallato As String = ""
        ' The command is "/x {code} /quiet /norestart /L*vx" plus a quoted log path: uninstall
        ' with no UI, no reboot, and a verbose log with extra debug lines. The path is quoted so a
        ' log folder containing spaces stays a single argument. The logging switch has no "+", so
        ' a rerun overwrites the previous uninstall log of the same product.
        Dim StringaComandoDisinstallazione As String = ""

        Select Case TipoProdotto

            Case Prodotto.LanleRixConnector

                'mando un messaggio sullo stato del form
                LabelAzioneCorrente.Text = My.Resources.Resources.Rimozione_di & " " & My.Resources.Resources.LanleRix_Connector
                ' The label is repainted before the stop wait, which can take several seconds.
                System.Windows.Forms.Application.DoEvents()

                'arresto il servizio relativo

                If Me.ArrestaServizio(Prodotto.LanleRixConnector) Then

                    'mostro il form di progresso della disinstallazione specifica
                    LabelProgressoParziale.Text = My.Resources.Resources.Disinstallazione_del_pacchetto & ":"
                    PictureBoxInstallazione.Visible = True
                    System.Windows.Forms.Application.DoEvents()

                    'miro al codice prodotto del pacchetto da rimuovere
                    ProductCodeInstallato = "{" & ProductCodeLanleRixConnectorInstallato_internal.ToString & "}"

                    'costruisco il comando per la rimozione vecchio pacchetto
                    StringaComandoDisinstallazione = "/x " & ProductCodeInstallato & " /quiet /norestart /L*vx " & """" & PercorsoLogDiInstallazione_internal & "\" & "LanleRixCon_uninstall.log" & """"
                    'lo invio alla rimozione
                    If Not Me.LanciaMSIEXEC(StringaComandoDisinstallazione) Then
                        MsgBox(My.Resources.Resources.La_disinstallazione_di_LanleRix_Connector_è_fallita, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                        EsitoDisinstallazionePacchetto = False
                    End If

                Else
                    EsitoDisinstallazionePacchetto = False
                End If

            Case Prodotto.BrariDexConnector

                'mando un messaggio sullo stato del form
                LabelAzioneCorrente.Text = My.Resources.Resources.Rimozione_di & " " & My.Resources.Resources.LanleRix_Connector_per_Microsoft_SCCM
                System.Windows.Forms.Application.DoEvents()

                'arresto il servizio relativo

                If Me.ArrestaServizio(Prodotto.BrariDexConnector) Then

                    'mostro il form di progresso della disinstallazione specifica
                    LabelProgressoParziale.Text = My.Resources.Resources.Disinstallazione_del_pacchetto & ":"
                    PictureBoxInstallazione.Visible = True
                    System.Windows.Forms.Application.DoEvents()

                    'miro al codice prodotto del pacchetto da rimuovere
                    ProductCodeInstallato = "{" & ProductCodeBrariDexConnectorInstallato_internal.ToString & "}"

                    'costruisco il comando per la rimozione vecchio pacchetto
                    StringaComandoDisinstallazione = "/x " & ProductCodeInstallato & " /quiet /norestart /L*vx " & """" & PercorsoLogDiInstallazione_internal & "\" & "BrariDex_uninstall.log" & """"
                    'lo invio alla rimozione
                    If Not Me.LanciaMSIEXEC(StringaComandoDisinstallazione) Then
                        MsgBox(My.Resources.Resources.La_disinstallazione_di_LanleRix_Connector_per_Microsoft_SCCM_è_fallita, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                        EsitoDisinstallazionePacchetto = False
                    End If

                Else
                    EsitoDisinstallazionePacchetto = False
                End If

            ' No service is stopped for this product before its uninstall.
            Case Prodotto.LanleRixWebConnector

                'mando un messaggio sullo stato del form
                LabelAzioneCorrente.Text = My.Resources.Resources.Rimozione_di & " " & My.Resources.Resources.LanleRix_Web_Connector

                'mostro il form di progresso della disinstallazione specifica
                LabelProgressoParziale.Text = My.Resources.Resources.Disinstallazione_del_pacchetto & ":"
                PictureBoxInstallazione.Visible = True
                System.Windows.Forms.Application.DoEvents()

                'miro al codice prodotto del pacchetto da rimuovere
                ProductCodeInstallato = "{" & ProductCodeLanleRixWebConnectorInstallato_internal.ToString & "}"

                'costruisco il comando per la rimozione vecchio pacchetto
                StringaComandoDisinstallazione = "/x " & ProductCodeInstallato & " /quiet /norestart /L*vx " & """" & PercorsoLogDiInstallazione_internal & "\" & "LanleRixWeb_uninstall.log" & """"
                'lo invio alla rimozione
                If Not Me.LanciaMSIEXEC(StringaComandoDisinstallazione) Then
                    MsgBox(My.Resources.Resources.La_disinstallazione_di_LanleRix_Web_Connector_è_fallita, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    EsitoDisinstallazionePacchetto = False
                End If

            ' As with the Web connector, no service is stopped first.
            Case Prodotto.LanleRixPortalConnector

                'mando un messaggio sullo stato del form
                LabelAzioneCorrente.Text = My.Resources.Resources.Rimozione_di & " " & My.Resources.Resources.LanleRix_Portal_Connector

                'mostro il form di progresso della disinstallazione specifica
                LabelProgressoParziale.Text = My.Resources.Resources.Disinstallazione_del_pacchetto & ":"
                PictureBoxInstallazione.Visible = True
                System.Windows.Forms.Application.DoEvents()

                'miro al codice prodotto del pacchetto da rimuovere
                ProductCodeInstallato = "{" & ProductCodeLanleRixPortalConnectorInstallato_internal.ToString & "}"

                'costruisco il comando per la rimozione vecchio pacchetto
                StringaComandoDisinstallazione = "/x " & ProductCodeInstallato & " /quiet /norestart /L*vx " & """" & PercorsoLogDiInstallazione_internal & "\" & "LanleRixPortal_uninstall.log" & """"
                'lo invio alla rimozione
                If Not Me.LanciaMSIEXEC(StringaComandoDisinstallazione) Then
                    MsgBox(My.Resources.Resources.La_disinstallazione_di_LanleRix_Portal_Connector_è_fallita, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    EsitoDisinstallazionePacchetto = False
                End If

        End Select

        'dismetto il form di progresso della disinstallazione specifica
        PictureBoxInstallazione.Visible = False

        DisinstallaPacchetto = EsitoDisinstallazionePacchetto

    End Function

#End Region

End Class
