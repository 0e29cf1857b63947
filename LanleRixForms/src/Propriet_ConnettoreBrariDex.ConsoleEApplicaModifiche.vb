' Lets a user control view and change the settings of a remote connector service and control that
' Windows service. TestaConnessioneConsole gets or creates a TCP remoting proxy, held in
' OggettoRemoto, and checks that it answers. When the proxy is new, it copies the server's
' settings into shared fields and from there into the controls. ImpostaAggiornamento and
' ImpostaTipoLog read the controls back into those fields and send them through the same proxy, so
' a successful TestaConnessioneConsole must come first, as ApplicaModifiche does before restarting
' the service. Change handlers raise ValoriModificati unless SwFinestraInCaricamento is set, and
' ValoriSalvati follows writes and stops.
Imports System.Data.SqlClient
Imports System.IO.Compression
Imports System.ServiceProcess
Imports LanleRix.ModuliComuni.ModuloFunzioni
Imports BrariDex.MetodiRemoti


Partial Public Class ProprietàConnettoreBrariDex
    Inherits UserControl

    ''' <summary>
    ''' Asks for confirmation, then asks the service controller to stop without waiting for the
    ''' Stopped state. Only when Stop does not throw does it disable the button, refresh the labels
    ''' through TestaConnessioneConsole and raise ValoriSalvati. A failure shows the system's
    ''' message and changes nothing else.
    ''' </summary>
    Private Sub ButtonArresta_Click(sender As Object, e As EventArgs) Handles ButtonArresta.Click
        Dim flErrore As Boolean = False
        If MsgBox(My.Resources.Confermi_l_interruzione_del_connettore, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            Try
                ServiceControllerBrariDex.Stop()
            Catch objException As Exception
                flErrore = True
                MsgBox(My.Resources.Errori_durante_l_arresto_del_servizio_Il_sistema_ha_risposto_con_il_messaggio & ": " & objException.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End Try

            If Not flErrore Then
                ButtonArresta.Enabled = False
                TestaConnessioneConsole()
                RaiseEvent ValoriSalvati()
            End If
        End If
    End Sub
    Private Sub ButtonSospendi_Click(sender As Object, e As EventArgs) Handles ButtonSospendi.Click

    End Sub
    Private Sub ButtonRiprendi_Click(sender As Object, e As EventArgs) Handles ButtonRiprendi.Click

    End Sub
    Private Sub TextBoxPortaTCP_LostFocus(sender As Object, e As EventArgs)

    End Sub
    ''' <summary>
    ''' Returns True only when the remote check call answers with 2. Settings are loaded into the
    ''' controls only when the proxy was created in this call. Later calls on a cached proxy refresh
    ''' the version and last-run labels but leave the user's unsaved edits alone.
    ''' </summary>
    Public Function TestaConnessioneConsole() As Boolean
        Dim intRisultato As Integer
        Dim datProcessoEseguito As DateTime
        Dim flConnessioneEffettuata As Boolean
        Dim strCollegamentoRemoto As String
        Dim flNuovoOggetto As Boolean
        Dim strErrModified As String = Nothing

        ' Lets the form repaint before the remote calls below, which may block while the server is
        ' unreachable.
        Application.DoEvents()
        ' The proxy is cached in OggettoRemoto between calls. Any failure below resets it to
        ' Nothing, so the next call rebuilds it and reloads every setting from the server.
        If OggettoRemoto Is Nothing Then
            ' The local instance only supplies the type for GetObject and is replaced by the proxy
            ' on the next line.
            OggettoRemoto = New Metodi(True)
            flNuovoOggetto = True
            strCollegamentoRemoto = "tcp://" & NomeServerConnettore & ":" & PortaTCP & "/Metodi"

            Try
                ' Building a remoting proxy normally does not contact the server, so an
                ' unreachable server usually shows up as an exception at the Somma call rather
                ' than here.
                OggettoRemoto = Activator.GetObject(OggettoRemoto.GetType(), strCollegamentoRemoto)
            Catch objException As Exception
                OggettoRemoto = Nothing
                strErrModified = objException.Message

            End Try
        Else
            flNuovoOggetto = False

        End If


        Application.DoEvents()
        ' Reached only when building the proxy threw. strErrModified then holds that exception's
        ' message, and the method returns False.
        If OggettoRemoto Is Nothing Then
            flConnessioneEffettuata = False
            MsgBox(My.Resources.Impossibile_effettuare_il_collegamento_al_servizio_Il_sistema_ha_risposto_con_il_messaggio & ": " & strErrModified & ".", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        Else
            Try
                ' A round-trip check: an answer of 2 is the only result treated as a live
                ' connection. On an exception intRisultato keeps its default 0, so the block below
                ' is skipped.
                intRisultato = OggettoRemoto.Somma(1, 1)
            Catch objException As Exception
                OggettoRemoto = Nothing
                objException.Message.ToString()
                flConnessioneEffettuata = False
                ' After a failed check the timer interval is raised to 10 seconds. It returns to 1
                ' second once a check succeeds.
                TimerTestConsole.Interval = 10000
            End Try

            If intRisultato = 2 Then
                TimerTestConsole.Interval = 1000
                flConnessioneEffettuata = True

                VersioneConnettore = OggettoRemoto.VersioneConnettore
                If VersioneConnettore.Major <> 0 Then
                    If VersioneConnettore.Revision > 0 Then
                        LabelVersioneConnettore.Text = My.Resources.LanleRix_Connector_per_Microsoft_SCCM & " " & VersioneConnettore.Major & "." & VersioneConnettore.Minor & "." & VersioneConnettore.Build + 1 & " Beta " & VersioneConnettore.Revision
                    Else
                        LabelVersioneConnettore.Text = My.Resources.LanleRix_Connector_per_Microsoft_SCCM & " " & VersioneConnettore.Major & "." & VersioneConnettore.Minor & "." & VersioneConnettore.Build
                    End If
                Else
                    LabelVersioneConnettore.Text = My.Resources.NON_DISPONIBILE
                End If

                If flNuovoOggetto Then

                    ' The fields passed here are used afterwards as the server's current values,
                    ' so these calls must run before the controls are filled.
                    OggettoRemoto.LeggiTipoAggiornamento(TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
                    OggettoRemoto.LeggiTipoLogging(TipoLogging, GiorniCancellazioneLog)

                    ' If the advanced information cannot be read, the timeout falls back to
                    ' CONNECTION_TIME_OUT_MINIMO rather than keeping a stale value.
                    If OggettoRemoto.LeggiInformazioniAvanzate(ConnectionTimeOutConnettore) <> ReturnGestioneInformazioniAvanzate.LETTURA_INFORMAZIONI_ESEGUITA Then
                        ConnectionTimeOutConnettore = CONNECTION_TIME_OUT_MINIMO
                    End If

                    ' Below database version 3.5.0 the user may choose NetBIOS or MAC. From 3.5.0
                    ' on NetBIOS is forced and both buttons are locked, and ImpostaAggiornamento
                    ' applies the same rule when saving.
                    If VersioneDataBase < New Version(3, 5, 0) Then
                        Select Case TipoAggiornamento
                            Case TipoAggiornamento.AGGIORNA_NET_BIOS
                                RadioButtonAggiornaNetBIOS.Checked = True
                            Case TipoAggiornamento.AGGIORNA_MAC_ADDRESS
                                RadioButtonAggiornaMAC.Checked = True
                        End Select
                    Else
                        TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS
                        RadioButtonAggiornaNetBIOS.Checked = True
                        RadioButtonAggiornaNetBIOS.Enabled = False
                        RadioButtonAggiornaMAC.Enabled = False
                    End If

                    ' The nine values combine three severity levels with three destinations: SQL
                    ' only, application log only, or both. No value has neither destination, which
                    ' matches what ImpostaTipoLog can produce and what the two check box handlers
                    ' enforce.
                    Select Case TipoLogging
                        Case TipoLogging.TIPO_CRITICAL_SYSTEM
                            RadioButtonTipoLogCritici.Checked = True
                            CheckBoxRegistraSQLServer.Checked = False
                            CheckBoxRegistraApplicationLog.Checked = True
                        Case TipoLogging.TIPO_CRITICAL_SQL
                            RadioButtonTipoLogCritici.Checked = True
                            CheckBoxRegistraSQLServer.Checked = True
                            CheckBoxRegistraApplicationLog.Checked = False
                        Case TipoLogging.TIPO_CRITICAL_SQL_SYSTEM
                            RadioButtonTipoLogCritici.Checked = True
                            CheckBoxRegistraSQLServer.Checked = True
                            CheckBoxRegistraApplicationLog.Checked = True
                        Case TipoLogging.TIPO_WARNING_CRITICAL_SYSTEM
                            RadioButtonTipoLogCriticiWarning.Checked = True
                            CheckBoxRegistraSQLServer.Checked = False
                            CheckBoxRegistraApplicationLog.Checked = True
                        Case TipoLogging.TIPO_WARNING_CRITICAL_SQL
                            RadioButtonTipoLogCriticiWarning.Checked = True
                            CheckBoxRegistraSQLServer.Checked = True
                            CheckBoxRegistraApplicationLog.Checked = False
                        Case TipoLogging.TIPO_WARNING_CRITICAL_SQL_SYSTEM
                            RadioButtonTipoLogCriticiWarning.Checked = True
                            CheckBoxRegistraSQLServer.Checked = True
                            CheckBoxRegistraApplicationLog.Checked = True
                        Case TipoLogging.TIPO_INFO_WARNING_CRITICAL_SYSTEM
                            RadioButtonTipoLogCriticiWarningInfo.Checked = True
                            CheckBoxRegistraSQLServer.Checked = False
                            CheckBoxRegistraApplicationLog.Checked = True
                        Case TipoLogging.TIPO_INFO_WARNING_CRITICAL_SQL
                            RadioButtonTipoLogCriticiWarningInfo.Checked = True
                            CheckBoxRegistraSQLServer.Checked = True
                            CheckBoxRegistraApplicationLog.Checked = False
                        Case TipoLogging.TIPO_INFO_WARNING_CRITICAL_SQL_SYSTEM
                            RadioButtonTipoLogCriticiWarningInfo.Checked = True
                            CheckBoxRegistraSQLServer.Checked = True
                            CheckBoxRegistraApplicationLog.Checked = True
                    End Select

                    ' A non-empty domain ticks the box, whose handler also enables the text box.
                    ' An empty value leaves the box as it was.
                    If DominioWorkGroupLimite <> "" Then
                        CheckBoxLimitaContestoDominioWorkGroup.Checked = True
                    End If

                    TextBoxDominioWorkGroup.Text = DominioWorkGroupLimite

                    ' The organization limit counts as set whenever its text differs from
                    ' GUID_NULLO's text.
                    If SIDOrganizzazioneLimite.ToString <> GUID_NULLO.ToString Then
                        CheckBoxLimitaContestoOrganizzazione.Checked = True
                    End If

                    ' When organizations cannot be loaded, the user is warned and creation of new
                    ' machines is turned off. The branch below then shows the limit as disabled
                    ' with value 0.
                    If Not CaricaOrganizzazioni() Then
                        MsgBox(My.Resources.Il_connettore_è_configurato_per_restringere_la_ricerca_ad_una_specifica_organizzazione_che_non_è_stata_trovata, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                        SwCreaMacchineNuoveInCarico = False
                    End If

                    If SwCreaMacchineNuoveInCarico Then
                        CheckBoxInserisciInCarico.Checked = True
                        UpDownLimitePostazioneCarico.Enabled = True
                        UpDownLimitePostazioneCarico.Value = LimiteMacchineNuoveInCarico
                    Else
                        CheckBoxInserisciInCarico.Checked = False
                        UpDownLimitePostazioneCarico.Enabled = False
                        UpDownLimitePostazioneCarico.Value = 0
                    End If
                End If

                ' intRisultato is reused here for the return code of the last-run query, since the
                ' check result is no longer needed.
                intRisultato = OggettoRemoto.LeggiUltimaEsecuzioneProcesso(datProcessoEseguito)
                If intRisultato = ReturnGestionePianificazione.LETTURA_ULTIMA_ESECUZIONE_ESEGUITA Then
                    ' DATA_DUMMY stands for a process that has never run and is shown as "Mai" in
                    ' upper case.
                    If datProcessoEseguito = DATA_DUMMY Then
                        LabelUltimaEsecuzioneProcesso.Text = My.Resources.Mai.ToUpper
                    Else
                        LabelUltimaEsecuzioneProcesso.Text = Format(datProcessoEseguito, FormatoDataOraLunga)
                    End If
                Else
                    LabelUltimaEsecuzioneProcesso.Text = My.Resources.NON_DISPONIBILE
                End If

            End If
        End If

        Return flConnessioneEffettuata
    End Function

    ''' <summary>
    ''' Copies the controls into the shared update fields and sends them to the server, returning
    ''' the server's code as it is. OggettoRemoto must already hold a working proxy.
    ''' </summary>
    Public Function ImpostaAggiornamento() As ReturnGestioneTipoAggiornamento
        Dim flErrore As Boolean = False

        ' The same 3.5.0 rule as in TestaConnessioneConsole: newer databases always save NetBIOS,
        ' whatever the buttons show.
        If VersioneDataBase < New Version(3, 5, 0) Then
            If RadioButtonAggiornaNetBIOS.Checked Then
                TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS
            Else
                TipoAggiornamento = TipoAggiornamento.AGGIORNA_MAC_ADDRESS
            End If

        Else
            TipoAggiornamento = TipoAggiornamento.AGGIORNA_NET_BIOS

        End If


        If CheckBoxLimitaContestoOrganizzazione.Checked Then

            ' With no item selected, SelectedItem is Nothing and reading Tag throws. That case
            ' saves GUID_NULLO and turns off creation of new machines.
            Try
                SIDOrganizzazioneLimite = ImageComboOrganizzazioni.SelectedItem.Tag
            Catch objException As Exception
                flErrore = True
                SIDOrganizzazioneLimite = GUID_NULLO
            End Try

            If Not flErrore Then
                If CheckBoxInserisciInCarico.Checked Then
                    SwCreaMacchineNuoveInCarico = True
                    LimiteMacchineNuoveInCarico = UpDownLimitePostazioneCarico.Value
                Else
                    SwCreaMacchineNuoveInCarico = False
                    LimiteMacchineNuoveInCarico = 0
                End If
            Else
                SwCreaMacchineNuoveInCarico = False
                LimiteMacchineNuoveInCarico = 0
            End If

        Else
            ' Without an organization limit, creation of new machines is always off with a limit
            ' of 0, whatever the check box shows.
            SIDOrganizzazioneLimite = GUID_NULLO
            SwCreaMacchineNuoveInCarico = False
            LimiteMacchineNuoveInCarico = 0
        End If

        If CheckBoxLimitaContestoDominioWorkGroup.Checked Then
            ' The text is trimmed, so a value of only spaces becomes empty and is handled by the
            ' next check.
            DominioWorkGroupLimite = Trim(TextBoxDominioWorkGroup.Text)
        Else
            DominioWorkGroupLimite = ""
        End If

        ' An empty domain unticks the box so the form matches the saved state. This fires its
        ' CheckedChanged handler, which raises ValoriModificati unless the window is loading.
        If DominioWorkGroupLimite = "" Then
            CheckBoxLimitaContestoDominioWorkGroup.Checked = False
        End If

        Return OggettoRemoto.ImpostaTipoAggiornamento(TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite)
    End Function
    ''' <summary>
    ''' Confirms, writes both groups of settings through the proxy, then restarts the service so
    ''' they take effect. A failed write shows a message but does not stop the restart.
    ''' ValoriSalvati is raised after every confirmed run that finds the console on line, even when
    ''' a step failed.
    ''' </summary>
    Public Sub ApplicaModifiche()
        Dim flErrore As Boolean = False

        If MsgBox(My.Resources.Le_modifiche_apportate_richiedono_il_riavvio_del_servizio_per_la_loro_applicazione_Vuoi_riavviare_il_servizio, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then

            ' Connecting first ensures OggettoRemoto is usable by both Imposta calls. If the proxy
            ' was just created, this call also reloads the controls from the server before they
            ' are read back.
            If TestaConnessioneConsole() Then

                Application.DoEvents()
                Cursor = Cursors.WaitCursor

                ' Any nonzero result code is treated as a failure and shows the warning.
                If ImpostaAggiornamento() Then
                    MsgBox(My.Resources.Impossibile_modificare_la_modalità_di_aggiornamento_dei_dati_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End If

                If ImpostaTipoLog() Then
                    MsgBox(My.Resources.Impossibile_modificare_la_modalità_di_registrazione_degli_eventi_Alcuni_valori_potrebbero_non_essere_stati_modificati_sul_server, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End If

                ' Every service status is handled. The four pending states are refused because the
                ' service is already changing state.
                Select Case ServiceControllerBrariDex.Status
                    Case ServiceControllerStatus.ContinuePending
                        MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    Case ServiceControllerStatus.PausePending
                        MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    Case ServiceControllerStatus.StartPending
                        MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    Case ServiceControllerStatus.StopPending
                        MsgBox(My.Resources.Impossibile_riavviare_il_servizio_in_questo_momento, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    Case ServiceControllerStatus.Running
                        ' A running service is stopped, awaited and started again. Start is
                        ' skipped if the stop failed or timed out.
                        ButtonAvvia.Enabled = False
                        Try
                            ServiceControllerBrariDex.Stop()
                            Application.DoEvents()
                            ' Waits at most 30 seconds for Stopped, so Start is never issued while
                            ' the stop is still in progress and a hung stop ends in the catch.
                            ServiceControllerBrariDex.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(30))
                        Catch objException As Exception
                            flErrore = True
                        End Try
                        If flErrore Then
                            MsgBox(My.Resources.Impossibile_arrestare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                        Else
                            Try
                                ServiceControllerBrariDex.Start()
                                Application.DoEvents()
                                ' A start that does not reach Running within 30 seconds also ends
                                ' in the catch, so the user is told the service did not respond.
                                ServiceControllerBrariDex.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
                            Catch objException As Exception
                                flErrore = True
                            End Try
                            If flErrore Then
                                MsgBox(My.Resources.Impossibile_avviare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                            End If
                        End If

                    Case ServiceControllerStatus.Paused
                        ' A paused service is first resumed and then goes through the same
                        ' stop-and-start sequence as a running one. Each step runs only if the one
                        ' before it succeeded.
                        ButtonRiprendi.Enabled = False
                        Try
                            ServiceControllerBrariDex.Continue()
                            Application.DoEvents()
                            ServiceControllerBrariDex.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
                        Catch objException As Exception
                            flErrore = True
                        End Try
                        If flErrore Then
                            MsgBox(My.Resources.Impossibile_riprendere_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                        Else
                            Try
                                ServiceControllerBrariDex.Stop()
                                Application.DoEvents()
                                ServiceControllerBrariDex.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromSeconds(30))
                            Catch objException As Exception
                                flErrore = True
                            End Try
                            If flErrore Then
                                MsgBox(My.Resources.Impossibile_arrestare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                            Else
                                Try
                                    ServiceControllerBrariDex.Start()
                                    Application.DoEvents()
                                    ServiceControllerBrariDex.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
                                Catch objException As Exception
                                    flErrore = True
                                End Try
                                If flErrore Then
                                    MsgBox(My.Resources.Impossibile_avviare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                                End If
                            End If
                        End If

                    ' A stopped service only needs to be started for the new settings to take
                    ' effect.
                    Case ServiceControllerStatus.Stopped
                        Try
                            ServiceControllerBrariDex.Start()
                            Application.DoEvents()
                            ServiceControllerBrariDex.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromSeconds(30))
                        Catch objException As Exception
                            flErrore = True
                        End Try
                        If flErrore Then
                            MsgBox(My.Resources.Impossibile_avviare_il_servizio_Il_sistema_non_ha_risposto_nel_tempo_stabilito, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                        End If

                End Select

                RaiseEvent ValoriSalvati()

                Cursor = Cursors.Default
            Else
                MsgBox(My.Resources.Impossibile_scrivere_le_modifiche_quando_la_console_del_servizio_è_off_line, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Disables every button and setting control of the page. Nothing here enables them again.
    ''' </summary>
    Public Sub ControlliDisattivaTutti()
        ButtonEseguiAggiornamentoCompleto.Enabled = False
        ButtonPianificaAggiornamentoCompleto.Enabled = False
        ButtonEseguiAggiornamentoIncrementale.Enabled = False
        ButtonPianificaAggiornamentoIncrementale.Enabled = False

        RadioButtonAggiornaNetBIOS.Enabled = False
        RadioButtonAggiornaMAC.Enabled = False

        ImageComboOrganizzazioni.Enabled = False
        CheckBoxLimitaContestoOrganizzazione.Enabled = False
        CheckBoxInserisciInCarico.Enabled = False
        UpDownLimitePostazioneCarico.Enabled = False
        TextBoxDominioWorkGroup.Enabled = False
        CheckBoxLimitaContestoDominioWorkGroup.Enabled = False

        RadioButtonTipoLogCritici.Enabled = False
        RadioButtonTipoLogCriticiWarning.Enabled = False
        RadioButtonTipoLogCriticiWarningInfo.Enabled = False
        CheckBoxRegistraSQLServer.Enabled = False
        CheckBoxRegistraApplicationLog.Enabled = False
        UpDownGiorniCancellazioneLog.Enabled = False

    End Sub

    ''' <summary>
    ''' Maps the chosen level button and the two destination check boxes to one of nine logging
    ''' values, then sends them with the log retention days. It returns the server's code, and
    ''' OggettoRemoto must already be connected.
    ''' </summary>
    Public Function ImpostaTipoLog() As ReturnGestioneTipoAggiornamento
        GiorniCancellazioneLog = UpDownGiorniCancellazioneLog.Value

        If RadioButtonTipoLogCritici.Checked Then
            ' Both boxes give SQL_SYSTEM and SQL alone gives SQL. Every other case, including
            ' application log alone, gives SYSTEM.
            If CheckBoxRegistraSQLServer.Checked And CheckBoxRegistraApplicationLog.Checked Then
                TipoLogging = TipoLogging.TIPO_CRITICAL_SQL_SYSTEM
            ElseIf CheckBoxRegistraSQLServer.Checked Then
                TipoLogging = TipoLogging.TIPO_CRITICAL_SQL
            Else
                TipoLogging = TipoLogging.TIPO_CRITICAL_SYSTEM
            End If

        ElseIf RadioButtonTipoLogCriticiWarning.Checked Then
            If CheckBoxRegistraSQLServer.Checked And CheckBoxRegistraApplicationLog.Checked Then
                TipoLogging = TipoLogging.TIPO_WARNING_CRITICAL_SQL_SYSTEM
            ElseIf CheckBoxRegistraSQLServer.Checked Then
                TipoLogging = TipoLogging.TIPO_WARNING_CRITICAL_SQL
            Else
                TipoLogging = TipoLogging.TIPO_WARNING_CRITICAL_SYSTEM
            End If

        Else
            If CheckBoxRegistraSQLServer.Checked And CheckBoxRegistraApplicationLog.Checked Then
                TipoLogging = TipoLogging.TIPO_INFO_WARNING_CRITICAL_SQL_SYSTEM
            ElseIf CheckBoxRegistraSQLServer.Checked Then
                TipoLogging = TipoLogging.TIPO_INFO_WARNING_CRITICAL_SQL
            Else
                TipoLogging = TipoLogging.TIPO_INFO_WARNING_CRITICAL_SYSTEM
            End If

        End If

        Return OggettoRemoto.ImpostaTipoLogging(TipoLogging, GiorniCancellazioneLog)

    End Function
    ''' <summary>
    ''' Ignored while the window is loading, so ticking the box from the server's settings does not
    ''' reset the combo box or the new-machine option.
    ''' </summary>
    Private Sub CheckBoxLimitaContestoOrganizzazione_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxLimitaContestoOrganizzazione.CheckedChanged

        If Not SwFinestraInCaricamento Then

            If CheckBoxLimitaContestoOrganizzazione.Checked Then

                If ImageComboOrganizzazioni.Items.Count > 0 Then
                    ImageComboOrganizzazioni.Enabled = True
                    ' Turning the limit on selects the first organization and resets the
                    ' new-machine option to unticked but editable.
                    ImageComboOrganizzazioni.SelectedIndex = 0

                    CheckBoxInserisciInCarico.Checked = False
                    CheckBoxInserisciInCarico.Enabled = True

                Else
                    If Not SwFinestraInCaricamento Then
                        MsgBox(My.Resources.Il_database_non_contiene_organizzazioni, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    End If
                    ' Unticking here re-enters this handler, which runs the Else branch: it
                    ' disables the combo and raises ValoriModificati. The event is then raised
                    ' again when the outer call finishes.
                    CheckBoxLimitaContestoOrganizzazione.Checked = False

                End If

            Else
                ImageComboOrganizzazioni.Enabled = False
                ImageComboOrganizzazioni.SelectedIndex = -1

                ' Turning the limit off also locks the new-machine option, matching
                ' ImpostaAggiornamento, which saves no new machines without an organization.
                CheckBoxInserisciInCarico.Checked = False
                CheckBoxInserisciInCarico.Enabled = False
                UpDownLimitePostazioneCarico.Enabled = False

            End If

            RaiseEvent ValoriModificati()

        End If

    End Sub

    ''' <summary>
    ''' The text box is enabled or disabled even while the window is loading, so a domain limit read
    ''' from the server leaves the box editable. Only the event waits for loading to end.
    ''' </summary>
    Private Sub CheckBoxLimitaContestoDominioWorkGroup_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxLimitaContestoDominioWorkGroup.CheckedChanged
        If CheckBoxLimitaContestoDominioWorkGroup.Checked Then
            TextBoxDominioWorkGroup.Enabled = True
        Else
            TextBoxDominioWorkGroup.Enabled = False
        End If
        If Not SwFinestraInCaricamento Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

    ''' <summary>
    ''' Keeps at least one log destination ticked. If SQL is off, any change here can only be an
    ''' untick, so the box is ticked again. That re-entry finds SQL still off and makes no further
    ''' change, and no ValoriModificati is raised.
    ''' </summary>
    Private Sub CheckBoxRegistraApplicationLog_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxRegistraApplicationLog.CheckedChanged

        If CheckBoxRegistraSQLServer.Checked Then

            If Not SwFinestraInCaricamento Then
                RaiseEvent ValoriModificati()
            End If
        Else
            CheckBoxRegistraApplicationLog.Checked = True

        End If

    End Sub
    ''' <summary>
    ''' Mirror of the application log handler: with the application log off, an untick here is
    ''' undone and no event is raised.
    ''' </summary>
    Private Sub CheckBoxRegistraSQLServer_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxRegistraSQLServer.CheckedChanged
        If CheckBoxRegistraApplicationLog.Checked Then
            If Not SwFinestraInCaricamento Then
                RaiseEvent ValoriModificati()
            End If
        Else
            CheckBoxRegistraSQLServer.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Only this button of the NetBIOS/MAC pair is handled. When the two share a container,
    ''' choosing MAC clears this one and still raises the event.
    ''' </summary>
    Private Sub RadioButtonAggiornaNetBIOS_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonAggiornaNetBIOS.CheckedChanged
        If Not SwFinestraInCaricamento Then
            RaiseEvent ValoriModificati()
        End If
    End Sub

End Class
