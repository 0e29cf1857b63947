Imports BrariDex.MetodiRemoti

Partial Public Class ProprietàConnettoreLanleRixOpen
    Inherits System.Windows.Forms.UserControl

' ------------------------------------
' *** METODO InterrogaServizio ***
' ------------------------------------

    Private Sub InterrogaServizio()
        ' Receives the progress value read from the connector; as a Byte it can hold only 0 to 255
        ' before it reaches the progress bar.
        Dim ReturnExecutionPercentage As Byte

        ' Set when reading progress or run state from the connector fails; it skips only the
        ' run-state label update, not the rest of the refresh.
        Dim Errore As Boolean = False
        ' Set when the service status cannot be read at all; it sends control to the final Else
        ' branch, which switches off TimerTestConsole and disables the settings.
        Dim ErroreInterrogaServizio As Boolean = False
        Dim servizioInstallato As Boolean = False

        ' Raised for the whole refresh and lowered at the end of the method; there is no Return or
        ' GoTo in between.
        SwServizioInInterrogazione_internal = True

        ' Lets pending window messages run before the service and remote calls below, so the form
        ' can repaint first.
        Application.DoEvents()

        ' ServiceController caches Status, so Refresh is needed for the reads below to return the
        ' current state instead of the state from the previous query.
        ServiceControllerDormeNix.Refresh()
        Try
            ' Reading Status is the call that throws when the service cannot be queried, for
            ' example when it is not installed on the machine, so only this step sits in the Try.
            servizioInstallato = Not (ServiceControllerDormeNix.Status = Nothing)
        Catch ex As Exception
            ' The exception text is shown under the localized caution title, and the flag set next
            ' skips every status-driven branch.
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ErroreInterrogaServizio = True

        End Try
        If Not ErroreInterrogaServizio Then
            ' devo gestire tutti gli stati possibili così il pulsante sa che messaggio visualizzare
            Select Case ServiceControllerDormeNix.Status
                ' ContinuePending, PausePending, StartPending and StopPending share one layout:
                ' every setting is disabled, all five service buttons are off and the connector
                ' label is yellow, since no command can be sent until the transition ends.
                Case ServiceProcess.ServiceControllerStatus.ContinuePending
                    ControlliDisattivaTutti()
                    ButtonAvvia.Enabled = False
                    ButtonArresta.Enabled = False
                    ButtonSospendi.Enabled = False
                    ButtonRiprendi.Enabled = False
                    ButtonRiavvia.Enabled = False
                    LabelConnettore.BackColor = Color.Yellow
                    LabelConnettore.ForeColor = Color.Black
                    LabelStatoConsole.Text = My.Resources.OFF_LINE
                    LabelConnettore.Text = NOME_CONNETTORE_GENERICO
                    LabelVersioneConnettore.Text = My.Resources.Il_connettore_non_è_raggiungibile
                Case ServiceProcess.ServiceControllerStatus.PausePending
                    ControlliDisattivaTutti()
                    ButtonAvvia.Enabled = False
                    ButtonArresta.Enabled = False
                    ButtonSospendi.Enabled = False
                    ButtonRiprendi.Enabled = False
                    ButtonRiavvia.Enabled = False
                    LabelConnettore.BackColor = Color.Yellow
                    LabelConnettore.ForeColor = Color.Black
                    LabelStatoConsole.Text = My.Resources.OFF_LINE
                    LabelConnettore.Text = NOME_CONNETTORE_GENERICO
                    LabelVersioneConnettore.Text = My.Resources.Il_connettore_non_è_raggiungibile
                Case ServiceProcess.ServiceControllerStatus.StartPending
                    ControlliDisattivaTutti()
                    ButtonAvvia.Enabled = False
                    ButtonArresta.Enabled = False
                    ButtonSospendi.Enabled = False
                    ButtonRiprendi.Enabled = False
                    ButtonRiavvia.Enabled = False
                    LabelConnettore.BackColor = Color.Yellow
                    LabelConnettore.ForeColor = Color.Black
                    LabelStatoConsole.Text = My.Resources.OFF_LINE
                    LabelConnettore.Text = NOME_CONNETTORE_GENERICO
                    LabelVersioneConnettore.Text = My.Resources.Il_connettore_non_è_raggiungibile
                ' Stopped differs from the pending states only in enabling Start and painting the
                ' label red.
                Case ServiceProcess.ServiceControllerStatus.Stopped
                    ControlliDisattivaTutti()
                    ButtonAvvia.Enabled = True
                    ButtonArresta.Enabled = False
                    ButtonSospendi.Enabled = False
                    ButtonRiprendi.Enabled = False
                    ButtonRiavvia.Enabled = False
                    LabelConnettore.BackColor = Color.Red
                    LabelConnettore.ForeColor = Color.Black
                    LabelStatoConsole.Text = My.Resources.OFF_LINE
                    LabelConnettore.Text = NOME_CONNETTORE_GENERICO
                    LabelVersioneConnettore.Text = My.Resources.Il_connettore_non_è_raggiungibile
                Case ServiceProcess.ServiceControllerStatus.StopPending
                    ControlliDisattivaTutti()
                    ButtonAvvia.Enabled = False
                    ButtonArresta.Enabled = False
                    ButtonSospendi.Enabled = False
                    ButtonRiprendi.Enabled = False
                    ButtonRiavvia.Enabled = False
                    LabelConnettore.BackColor = Color.Yellow
                    LabelConnettore.ForeColor = Color.Black
                    LabelStatoConsole.Text = My.Resources.OFF_LINE
                    LabelConnettore.Text = NOME_CONNETTORE_GENERICO
                    LabelVersioneConnettore.Text = My.Resources.Il_connettore_non_è_raggiungibile
                Case ServiceProcess.ServiceControllerStatus.Paused
                    ' If the proxy is still Nothing on the first refresh,
                    ' ControlliAttivaSelezionati disables every setting; the connection test below
                    ' creates the proxy, and the run-state block may call it again.
                    Call ControlliAttivaSelezionati()
                    ButtonAvvia.Enabled = False
                    ButtonArresta.Enabled = False
                    ButtonSospendi.Enabled = False
                    ButtonRiprendi.Enabled = True
                    ButtonRiavvia.Enabled = False
                    LabelConnettore.BackColor = Color.Yellow
                    LabelConnettore.ForeColor = Color.Black
                ' Running enables Stop, Pause and Restart but not Start or Resume, and uses a
                ' green label with white text.
                Case ServiceProcess.ServiceControllerStatus.Running
                    Call ControlliAttivaSelezionati()
                    ButtonAvvia.Enabled = False
                    ButtonArresta.Enabled = True
                    ButtonSospendi.Enabled = True
                    ButtonRiprendi.Enabled = False
                    ButtonRiavvia.Enabled = True
                    LabelConnettore.BackColor = Color.Green
                    LabelConnettore.ForeColor = Color.White
            End Select
            ' Only a running or paused service is probed; in every other state the labels set by
            ' the Select stay as they are.
            If ServiceControllerDormeNix.Status = ServiceProcess.ServiceControllerStatus.Running _
                Or ServiceControllerDormeNix.Status = ServiceProcess.ServiceControllerStatus.Paused Then
                ' Besides returning the result, TestaConnessioneConsole may create the proxy,
                ' changes the timer interval and rewrites the last-run label.
                If TestaConnessioneConsole() Then
                    ' Initial data are loaded only while this flag says they never were; the flag
                    ' itself is not changed here.
                    If SwDatiInizialiMaiCaricati_internal Then
                        Call CaricaDatiIniziali()
                    End If
                    ' A running service shows the online text in red, while a paused one shows the
                    ' paused text in black on yellow.
                    If ServiceControllerDormeNix.Status = ServiceProcess.ServiceControllerStatus.Running Then
                        LabelStatoConsole.Text = My.Resources.IN_LINEA
                        LabelStatoConsole.ForeColor = Color.Red
                        LabelStatoConsole.BackColor = Color.Transparent
                    Else
                        LabelStatoConsole.Text = My.Resources.IN_PAUSA
                        LabelStatoConsole.ForeColor = Color.Black
                        LabelStatoConsole.BackColor = Color.Yellow
                    End If
                    ' Marks the console as reachable; both failure branches below clear it again.
                    SwConsoleOnLine_internal = True
                    LabelConnettore.Text = ConnettoreRemoto_internal.CONNECTOR_NAME
                    ' Major is used as a Boolean: any non-zero major number counts as a known
                    ' version, and a major of 0 shows the not-available text.
                    If ConnettoreRemoto_internal.PRODUCT_VERSION.Major Then
                        If ConnettoreRemoto_internal.PRODUCT_VERSION.Revision <= 0 Then
                            LabelVersioneConnettore.Text = ConnettoreRemoto_internal.CONNECTOR_NAME & " " & ConnettoreRemoto_internal.PRODUCT_VERSION.Major & "." & ConnettoreRemoto_internal.PRODUCT_VERSION.Minor & "." & ConnettoreRemoto_internal.PRODUCT_VERSION.Build
                        Else
                            LabelVersioneConnettore.Text = ConnettoreRemoto_internal.CONNECTOR_NAME & " " & ConnettoreRemoto_internal.PRODUCT_VERSION.Major & "." & ConnettoreRemoto_internal.PRODUCT_VERSION.Minor & "." & CStr(ConnettoreRemoto_internal.PRODUCT_VERSION.Build + 1) & " Beta " & ConnettoreRemoto_internal.PRODUCT_VERSION.Revision
                        End If
                    Else
                        LabelVersioneConnettore.Text = My.Resources.NON_DISPONIBILE
                    End If
                    Try
                        ' Both reads are remote calls. Any failure sets Errore and leaves
                        ' StatoEsecuzioneServizio_internal at its previous value; this includes a
                        ' progress value outside the bar's Minimum to Maximum range, which makes
                        ' setting Value throw.
                        ReturnExecutionPercentage = ConnettoreRemoto_internal.ReadUpdateExecutionPercentage
                        ProgressBarAvanzamentoProcesso.Value = CInt(ReturnExecutionPercentage)
                        StatoEsecuzioneServizio_internal = ConnettoreRemoto_internal.ReadUpdateServiceStatus
                    Catch ex As Exception
                        Errore = True
                    End Try
                    If Not Errore Then
                        ' Each run state sets the text, the colours and a bold font; the Font is
                        ' replaced only when it is not already bold, so repeated refreshes do not
                        ' create a new Font each time. While the process runs, all settings are
                        ' locked. The other states call ControlliAttivaSelezionati again, which
                        ' overrides the call made in the Select above.
                        Select Case StatoEsecuzioneServizio_internal
                            Case ReturnGestioneEsecuzioneServizio.SERVIZIO_COMPLETATO_CON_SUCCESSO
                                LabelStatoServizio.Text = My.Resources.COMPLETATO_CORRETTAMENTE
                                LabelStatoServizio.ForeColor = Color.Black
                                If Not LabelStatoServizio.Font.Bold Then LabelStatoServizio.Font = New Font(LabelStatoServizio.Font, FontStyle.Bold)
                                LabelStatoServizio.BackColor = SystemColors.Control
                                Call ControlliAttivaSelezionati()
                            Case ReturnGestioneEsecuzioneServizio.SERVIZIO_COMPLETATO_CON_ERRORI
                                LabelStatoServizio.Text = My.Resources.COMPLETATO_CON_ERRORI
                                LabelStatoServizio.ForeColor = Color.Black
                                If Not LabelStatoServizio.Font.Bold Then LabelStatoServizio.Font = New Font(LabelStatoServizio.Font, FontStyle.Bold)
                                LabelStatoServizio.BackColor = Color.Yellow
                                Call ControlliAttivaSelezionati()
                            Case ReturnGestioneEsecuzioneServizio.SERVIZIO_IN_ESECUZIONE
                                LabelStatoServizio.Text = My.Resources.IN_ESECUZIONE
                                LabelStatoServizio.ForeColor = Color.Red
                                If Not LabelStatoServizio.Font.Bold Then LabelStatoServizio.Font = New Font(LabelStatoServizio.Font, FontStyle.Bold)
                                LabelStatoServizio.BackColor = SystemColors.Control
                                Call ControlliDisattivaTutti()
                            Case ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                                LabelStatoServizio.Text = My.Resources.INTERROTTO_CON_ERRORI
                                LabelStatoServizio.ForeColor = Color.Black
                                If Not LabelStatoServizio.Font.Bold Then LabelStatoServizio.Font = New Font(LabelStatoServizio.Font, FontStyle.Bold)
                                LabelStatoServizio.BackColor = Color.Red
                                Call ControlliAttivaSelezionati()
                            ' Any other run state leaves the label as it was.
                            Case Else
                        End Select
                    End If
                Else
                    ' The service runs but the connector does not answer. The console labels go
                    ' back to the offline texts, the configuration tabs are hidden and the
                    ' settings disabled, while the service buttons keep what the Select above gave
                    ' them.
                    LabelStatoConsole.Text = My.Resources.OFF_LINE
                    LabelConnettore.Text = NOME_CONNETTORE_GENERICO
                    LabelVersioneConnettore.Text = My.Resources.Il_connettore_non_è_raggiungibile
                    SwConsoleOnLine_internal = False
                    TabPagePianificazione.Hide()
                    TabPageTipoAggiornamento.Hide()
                    TabPageTipoLog.Hide()
                    ControlliDisattivaTutti()
                    ButtonEseguiAggiornamentoCompleto.Enabled = False
                    ButtonPianificaAggiornamentoCompleto.Enabled = False
                    ImageComboOrganizzazioni.Enabled = False
                    TextBoxDominioWorkGroup.Enabled = False
                    CheckBoxLimitaContestoOrganizzazione.Enabled = False
                    CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Enabled = False
                    UpDownLimiteOggettiCaricoEIngresso.Enabled = False
                    CheckBoxLimitaContestoDominioWorkGroup.Enabled = False
                    RadioButtonTipoLogCritici.Enabled = False
                    RadioButtonTipoLogCriticiWarning.Enabled = False
                    RadioButtonTipoLogCriticiWarningInfo.Enabled = False
                    CheckBoxRegistraSQLServer.Enabled = False
                    CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Enabled = False
                    CheckBoxRegistraApplicationLog.Enabled = False
                    UpDownGiorniCancellazioneLog.Enabled = False
                End If
            Else
            End If
        Else
            ' The status could not be read, so the timer is switched off; nothing in these methods
            ' enables it again.
            TimerTestConsole.Enabled = False
            LabelStatoConsole.Text = My.Resources.OFF_LINE
            SwConsoleOnLine_internal = False
            ButtonEseguiAggiornamentoCompleto.Enabled = False
            ButtonPianificaAggiornamentoCompleto.Enabled = False
            ImageComboOrganizzazioni.Enabled = False
            TextBoxDominioWorkGroup.Enabled = False
            CheckBoxLimitaContestoOrganizzazione.Enabled = False
            CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Enabled = False
            UpDownLimiteOggettiCaricoEIngresso.Enabled = False
            CheckBoxLimitaContestoDominioWorkGroup.Enabled = False
            RadioButtonTipoLogCritici.Enabled = False
            RadioButtonTipoLogCriticiWarning.Enabled = False
            RadioButtonTipoLogCriticiWarningInfo.Enabled = False
            CheckBoxRegistraSQLServer.Enabled = False
            CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Enabled = False
            CheckBoxRegistraApplicationLog.Enabled = False
            UpDownGiorniCancellazioneLog.Enabled = False
        End If

        ' Lowered on every path through the method, including the status-error branch.
        SwServizioInInterrogazione_internal = False

    End Sub

' ---------------------------------------
' *** METODO TestaConnessioneConsole ***
' ---------------------------------------

    Public Function TestaConnessioneConsole() As Boolean
        ' Holds the result of the Sum(1, 1) probe; it stays 0 when the probe is not made or fails,
        ' and the checks below treat 0 as no connection.
        Dim EsitoTest As Integer
        Dim ConnectionString As String
        Dim ConnessoConnessione As Boolean
        ' Filled only by the catch around proxy creation, and shown in the message box when no
        ' proxy exists.
        Dim ErroreMessaggioTest As String
        Dim DataDummy As DateTime

        Application.DoEvents()

        ' Any earlier error text is hidden; it is shown again only if this probe fails.
        LabelDescrizioneMessaggioDiErrore.Visible = False
        TextBoxMessaggioDiErrore.Visible = False
        ' An existing proxy is reused; a new one is built only when the field is Nothing, which
        ' happens on the first call or after a failed probe.
        If ConnettoreRemoto_internal Is Nothing Then
            ' This instance only supplies the type for Activator.GetObject and is replaced by the
            ' proxy in the next statement.
            ConnettoreRemoto_internal = New DormeNix.RemoteMethods.ConnectorMethods
            ConnectionString = "tcp://" & NomeServerConnettore_internal & ":" & PortaTCP_internal & "/ConnectorMethods"
            Try
                ' Activator.GetObject builds a Remoting proxy without contacting the server, so an
                ' unreachable connector shows up only at the Sum call below; exceptions here come
                ' from building the proxy itself.
                ConnettoreRemoto_internal = DirectCast( _
                 Activator.GetObject(ConnettoreRemoto_internal.GetType, ConnectionString),  _
                 DormeNix.RemoteMethods.ConnectorMethods)
            Catch ex As Exception
                ConnettoreRemoto_internal = Nothing
                ErroreMessaggioTest = ex.Message
            End Try
        End If

        Application.DoEvents()

        ' With no proxy, the method reports the error and jumps straight to the return, so the
        ' timer interval and the last-run label are not changed.
        If ConnettoreRemoto_internal Is Nothing Then
            ' non è collegato neanche il servizio, lo segnalo
            ConnessoConnessione = False
            MsgBox(My.Resources.Impossibile_effettuare_il_collegamento_al_servizio_Il_sistema_ha_risposto_con_il_messaggio + ": " + ErroreMessaggioTest + ".", MsgBoxStyle.Critical, My.Resources.Attenzione)
            GoTo ErroreTestConsole
        Else
            Try
                ' Computing 1 + 1 remotely is the liveness probe: only a full round trip that
                ' returns 2 counts as connected.
                EsitoTest = ConnettoreRemoto_internal.Sum(1, 1)
            Catch ex As Exception
                ' Clearing the proxy makes the next call rebuild it from the current server name
                ' and port, and the exception text is shown inside the control instead of in a
                ' message box.
                ConnettoreRemoto_internal = Nothing
                LabelDescrizioneMessaggioDiErrore.Visible = True
                TextBoxMessaggioDiErrore.Visible = True
                TextBoxMessaggioDiErrore.Text = ex.Message
                ConnessoConnessione = False
                TimerTestConsole.Interval = 10000
            End Try
        End If
        ' Success sets the timer interval to 1000 ms; failure sets it to 10000 ms, so an
        ' unreachable connector is queried less often.
        If EsitoTest = 2 Then
            TimerTestConsole.Interval = 1000
            ConnessoConnessione = True
        Else
            TimerTestConsole.Interval = 10000
            ConnessoConnessione = False
        End If
        If EsitoTest = 2 Then
            Try
                ' Read once to detect failure: a failed read is mapped to DATA_DUMMY, and the
                ' label then shows the uppercased "never" text, the same as when the connector
                ' itself returns that value.
                DataDummy = ConnettoreRemoto_internal.LastProcessExecutionDateTime
            Catch ex As Exception
                DataDummy = DATA_DUMMY
            End Try
            If DataDummy <> DATA_DUMMY Then
                ' The property is read from the connector a second time for display, formatted
                ' with the long date-time format in FormatoDataOraLunga_internal.
                LabelUltimaEsecuzioneProcesso.Text = Format(ConnettoreRemoto_internal.LastProcessExecutionDateTime, FormatoDataOraLunga_internal)
            Else
                LabelUltimaEsecuzioneProcesso.Text = My.Resources.Mai.ToUpper
            End If
        Else
            LabelUltimaEsecuzioneProcesso.Text = My.Resources.NON_DISPONIBILE
        End If

' Target of the GoTo above; ConnessoConnessione is False on every path that gets here without the
' probe returning 2.
ErroreTestConsole:
        Return ConnessoConnessione
    End Function

' --------------------------------------------------------
' *** METODO ControlliDisattivaTutti ***
' --------------------------------------------------------

    Public Sub ControlliDisattivaTutti()
        ' Disables the update buttons and every setting editor; the service buttons, the tab pages
        ' and UpDownMinutiCancellazioneListaDiApprovazione are not changed, so callers set those
        ' separately.
        ButtonEseguiAggiornamentoCompleto.Enabled = False
        ButtonPianificaAggiornamentoCompleto.Enabled = False
        ButtonEseguiAggiornamentoIncrementale.Enabled = False
        ButtonPianificaAggiornamentoIncrementale.Enabled = False
        ComboBoxChiaveUnivocaOggetti.Enabled = False
        ComboBoxChiaveUnivocaPostazioni.Enabled = False
        ImageComboOrganizzazioni.Enabled = False
        CheckBoxLimitaContestoOrganizzazione.Enabled = False
        CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Enabled = False
        UpDownLimiteOggettiCaricoEIngresso.Enabled = False
        TextBoxDominioWorkGroup.Enabled = False
        CheckBoxLimitaContestoDominioWorkGroup.Enabled = False
        RadioButtonTipoLogCritici.Enabled = False
        RadioButtonTipoLogCriticiWarning.Enabled = False
        RadioButtonTipoLogCriticiWarningInfo.Enabled = False
        CheckBoxRegistraSQLServer.Enabled = False
        CheckBoxRegistraApplicationLog.Enabled = False
        UpDownGiorniCancellazioneLog.Enabled = False
    End Sub

' ---------------------------------------------------------
' *** METODO ControlliAttivaSelezionati ***
' ---------------------------------------------------------

    Public Sub ControlliAttivaSelezionati()

        ' Each capability is a property read on the remote proxy and can throw; any exception not
        ' caught by the inner blocks falls to the outer catch, which disables every setting.
        Try
        If Not ConnettoreRemoto_internal Is Nothing Then

            ' If the connector allows neither full nor incremental update, the Else branch locks
            ' the update settings and hides the last-run group.
            If ConnettoreRemoto_internal.CAN_UPDATE_COMPLETELY _
                Or ConnettoreRemoto_internal.CAN_UPDATE_INCREMENTALLY Then

                ' Full and incremental capabilities are read in separate Try blocks, so a failure
                ' reading one disables only its own pair of buttons.
                Try
                    If ConnettoreRemoto_internal.CAN_UPDATE_COMPLETELY Then
                        ButtonEseguiAggiornamentoCompleto.Enabled = True
                        ButtonPianificaAggiornamentoCompleto.Enabled = True
                    Else
                        ButtonEseguiAggiornamentoCompleto.Enabled = False
                        ButtonPianificaAggiornamentoCompleto.Enabled = False
                    End If
                Catch ex As Exception
                    ButtonEseguiAggiornamentoCompleto.Enabled = False
                    ButtonPianificaAggiornamentoCompleto.Enabled = False
                End Try

                Try
                    If ConnettoreRemoto_internal.CAN_UPDATE_INCREMENTALLY Then
                        ButtonEseguiAggiornamentoIncrementale.Enabled = True
                        ButtonPianificaAggiornamentoIncrementale.Enabled = True
                    Else
                        ButtonEseguiAggiornamentoIncrementale.Enabled = False
                        ButtonPianificaAggiornamentoIncrementale.Enabled = False
                    End If
                Catch ex As Exception
                    ButtonEseguiAggiornamentoIncrementale.Enabled = False
                    ButtonPianificaAggiornamentoIncrementale.Enabled = False
                End Try

                ' The hardware and workstation key combos each follow their own capability flag;
                ' these reads are covered only by the outer catch.
                If ConnettoreRemoto_internal.CAN_UPDATE_HARDWARE_OBJECTS Then
                    ComboBoxChiaveUnivocaOggetti.Enabled = True
                Else
                    ComboBoxChiaveUnivocaOggetti.Enabled = False
                End If

                If ConnettoreRemoto_internal.CAN_UPDATE_WORKSTATION_OBJECTS Then
                    ComboBoxChiaveUnivocaPostazioni.Enabled = True
                Else
                    ComboBoxChiaveUnivocaPostazioni.Enabled = False
                End If

                ' The organization check box is always editable. The organization combo and the
                ' insert-new-objects option follow it, and the object limit is editable only when
                ' insert-new is also checked. With an empty organization list only the combo is
                ' disabled, and the other two keep their previous state.
                CheckBoxLimitaContestoOrganizzazione.Enabled = True
                If CheckBoxLimitaContestoOrganizzazione.Checked Then
                    If ImageComboOrganizzazioni.Items.Count > 0 Then
                        ImageComboOrganizzazioni.Enabled = True
                        CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Enabled = True
                        If CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Checked Then
                            UpDownLimiteOggettiCaricoEIngresso.Enabled = True
                        Else
                            UpDownLimiteOggettiCaricoEIngresso.Enabled = False
                        End If
                    Else
                        ImageComboOrganizzazioni.Enabled = False
                    End If
                Else
                    ImageComboOrganizzazioni.Enabled = False
                    CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Enabled = False
                    UpDownLimiteOggettiCaricoEIngresso.Enabled = False
                End If

                ' The domain or workgroup text box is editable only while its check box is
                ' checked.
                CheckBoxLimitaContestoDominioWorkGroup.Enabled = True
                If CheckBoxLimitaContestoDominioWorkGroup.Checked Then
                    TextBoxDominioWorkGroup.Enabled = True
                Else
                    TextBoxDominioWorkGroup.Enabled = False
                End If

            Else
                ButtonEseguiAggiornamentoCompleto.Enabled = False
                ButtonPianificaAggiornamentoCompleto.Enabled = False
                ButtonEseguiAggiornamentoIncrementale.Enabled = False
                ButtonPianificaAggiornamentoIncrementale.Enabled = False
                GroupBoxUltimaEsecuzioneProcesso.Hide()
                ComboBoxChiaveUnivocaOggetti.Enabled = False
                ComboBoxChiaveUnivocaPostazioni.Enabled = False
                CheckBoxLimitaContestoOrganizzazione.Enabled = False
                ImageComboOrganizzazioni.Enabled = False
                CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Enabled = False
                UpDownLimiteOggettiCaricoEIngresso.Enabled = False
                CheckBoxLimitaContestoDominioWorkGroup.Enabled = False
                TextBoxDominioWorkGroup.Enabled = False
                UpDownMinutiCancellazioneListaDiApprovazione.Enabled = False
            End If

            ' The logging settings are enabled whenever a proxy exists, whatever the update
            ' capabilities.
            RadioButtonTipoLogCritici.Enabled = True
            RadioButtonTipoLogCriticiWarning.Enabled = True
            RadioButtonTipoLogCriticiWarningInfo.Enabled = True
            CheckBoxRegistraSQLServer.Enabled = True
            CheckBoxRegistraApplicationLog.Enabled = True
            UpDownGiorniCancellazioneLog.Enabled = True
            ' This method only ever disables the pre-approval minutes field, when the connector
            ' lacks that capability; nothing here enables it.
            If Not ConnettoreRemoto_internal.CAN_MANAGE_REQUIRE_CLIENTS_PREAPPROVATION Then
                UpDownMinutiCancellazioneListaDiApprovazione.Enabled = False
            End If
        Else
            ' Without a proxy, every setting including logging is disabled and the last-run group
            ' is hidden.
            ButtonEseguiAggiornamentoCompleto.Enabled = False
            ButtonPianificaAggiornamentoCompleto.Enabled = False
            ButtonEseguiAggiornamentoIncrementale.Enabled = False
            ButtonPianificaAggiornamentoIncrementale.Enabled = False
            GroupBoxUltimaEsecuzioneProcesso.Hide()
            ComboBoxChiaveUnivocaOggetti.Enabled = False
            ComboBoxChiaveUnivocaPostazioni.Enabled = False
            ImageComboOrganizzazioni.Enabled = False
            CheckBoxLimitaContestoOrganizzazione.Enabled = False
            CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Enabled = False
            UpDownLimiteOggettiCaricoEIngresso.Enabled = False
            TextBoxDominioWorkGroup.Enabled = False
            CheckBoxLimitaContestoDominioWorkGroup.Enabled = False
            UpDownMinutiCancellazioneListaDiApprovazione.Enabled = False
            RadioButtonTipoLogCritici.Enabled = False
            RadioButtonTipoLogCriticiWarning.Enabled = False
            RadioButtonTipoLogCriticiWarningInfo.Enabled = False
            CheckBoxRegistraSQLServer.Enabled = False
            CheckBoxRegistraApplicationLog.Enabled = False
            UpDownGiorniCancellazioneLog.Enabled = False
        End If
        Catch ex As Exception
            ' If any remote read above fails, the fallback is to lock every setting at once.
            ControlliDisattivaTutti()
        End Try

    End Sub

' ---------------------------------------------------------------------
' ***METODO CaricaComboBoxTipoAggiornamentoOggetti ***
' ---------------------------------------------------------------------

    Public Sub CaricaComboBoxTipoAggiornamentoOggetti()
        ' Stays 0, so the first entry is selected, when the connector's selected type matches none
        ' of the listed ones.
        Dim SelectedIndex As Integer = 0
        Dim AvailbleHardwareObjectUniquenessTypes As LanleRix.StoredProcedures.HardwareObjectUniquenessType()
        Dim ComboBoxItem As ComboBoxItem

        ' The proxy is dereferenced without a Nothing check, so it must be set before this method
        ' is called.
        If ConnettoreRemoto_internal.CAN_UPDATE_HARDWARE_OBJECTS Then

            AvailbleHardwareObjectUniquenessTypes = ConnettoreRemoto_internal.HARDWARE_OBJECT_AVAILABLE_UNIQUENESS_TYPES

            ' Clearing first means repeated calls rebuild the list instead of appending to it.
            ComboBoxChiaveUnivocaOggetti.Items.Clear()
            ComboBoxChiaveUnivocaOggetti.Enabled = True

            For Each EntryHardwareObjectUniquenessType As LanleRix.StoredProcedures.HardwareObjectUniquenessType In AvailbleHardwareObjectUniquenessTypes
                ComboBoxItem = New ComboBoxItem
                ' Value keeps the enum itself so the selection can be mapped back, while Text gets
                ' the localized label; a type not handled by the Select gets no Text.
                ComboBoxItem.Value = EntryHardwareObjectUniquenessType

                Select Case EntryHardwareObjectUniquenessType
                    Case LanleRix.StoredProcedures.HardwareObjectUniquenessType.DOMAIN_AND_NETBIOS_NAME
                        ComboBoxItem.Text = My.Resources.Dominio_e_nome_NetBIOS
                    Case LanleRix.StoredProcedures.HardwareObjectUniquenessType.HARDWARE_GUID
                        ComboBoxItem.Text = My.Resources.GUID_hardware
                    Case LanleRix.StoredProcedures.HardwareObjectUniquenessType.SERIAL_NUMBER
                        ComboBoxItem.Text = My.Resources.Serial_number
                    Case LanleRix.StoredProcedures.HardwareObjectUniquenessType.ASSET_TAG
                        ComboBoxItem.Text = My.Resources.Matricola
                    Case LanleRix.StoredProcedures.HardwareObjectUniquenessType.IMEI
                        ComboBoxItem.Text = My.Resources.IMEI
                    Case LanleRix.StoredProcedures.HardwareObjectUniquenessType.MSISDN
                        ComboBoxItem.Text = My.Resources.MSISDN
                End Select
                ComboBoxChiaveUnivocaOggetti.Items.Add(ComboBoxItem)

                ' HardwareObjectSelectedUniquenessType is read from the connector on every
                ' iteration. If the available types are SERIAL_NUMBER, ASSET_TAG and IMEI and the
                ' selected one is ASSET_TAG, SelectedIndex becomes 1.
                If ConnettoreRemoto_internal.HardwareObjectSelectedUniquenessType = EntryHardwareObjectUniquenessType Then
                    SelectedIndex = ComboBoxChiaveUnivocaOggetti.Items.Count - 1
                End If
            Next

            ComboBoxChiaveUnivocaOggetti.SelectedIndex = SelectedIndex
        Else
            Dim ComboBoxItemNotAvailable As ComboBoxItem

            ' Without the capability, the combo holds a single not-available placeholder with no
            ' Value, selected and disabled.
            ComboBoxItemNotAvailable = New ComboBoxItem
            ComboBoxItemNotAvailable.Text = My.Resources.NON_DISPONIBILE
            ComboBoxChiaveUnivocaOggetti.Items.Clear()
            ComboBoxChiaveUnivocaOggetti.Items.Add(ComboBoxItemNotAvailable)
            ComboBoxChiaveUnivocaOggetti.SelectedIndex = 0
            ComboBoxChiaveUnivocaOggetti.Enabled = False
        End If

    End Sub

End Class
