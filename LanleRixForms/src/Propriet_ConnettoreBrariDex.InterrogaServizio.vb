' Polls the Windows service behind the connector and sets the panel's controls from what it finds,
' and sends a start request on demand. InterrogaServizio reads the service status through
' ServiceControllerBrariDex, colours the connector label and sets the start and stop buttons. Only
' when the status is Running and TestaConnessioneConsole answers does it go on to ask
' OggettoRemoto for progress, the RALBETO/SCCM server version and the update state, and that state
' decides which update and logging options are usable. SwServizioInInterrogazione,
' SwConsoleOnLine, SwServerRALBETONonRaggiungibile and StatoEsecuzioneServizio are fields, so
' their values outlive each call and carry over between polls. ButtonAvvia_Click sends the start
' request and leaves the refreshed display to a later InterrogaServizio call.
Imports System.Data.SqlClient
Imports LanleRix.Registry.RegistryWindowsNT
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry.RegistrySQLServer
Imports LanleRix.ModuliComuni

Partial Public Class ProprietàConnettoreBrariDex
    Inherits System.Windows.Forms.UserControl

#Region "Private Function"

    ''' <summary>
    ''' Reads the Windows service status and sets the panel to match. When the service runs and the
    ''' console answers, it also reads the remote update progress, the RALBETO/SCCM server version and
    ''' the update state.
    ''' </summary>
    Private Sub InterrogaServizio()

        ' Set when reading progress or the update state throws. Once it is True, the rest of the
        ' Running branch is skipped by the Exit Select further down.
        Dim EccezioneBooleana As Boolean = False
        ' Declared as Byte, so it can hold only 0 to 255. It is assigned inside the Try below, so
        ' a failing read or conversion is caught there.
        Dim PercentualeAvanzamento As Byte
        ' These three strings and the Version below are ByRef outputs of the version calls. They
        ' start empty and are read only after a call has returned True.
        Dim VersioneRALBETOServer As String = ""
        Dim VersioneRALBETOCodice As String = ""
        Dim VersioneRALBETOSito As String = ""
        ' Left as Nothing until a version call fills it. Its Major, Minor, Build and Revision are
        ' read only on the True path.
        Dim VersioneRALBETONumero As Version
        Dim EccezioneRitornoVersioneRALBETOBooleana As Boolean = False
        ' Error text for the failure message. The newer call fills it ByRef, and either catch
        ' block overwrites it with the exception message. With the older call and no exception, it
        ' stays empty.
        Dim EccezioneRitornoVersioneRALBETOStringa As String = ""
        ' Marks that the status read failed. It is the only condition checked after the label,
        ' because the GoTo bypasses everything in between.
        Dim EccezioneServizio As Boolean = False

        ' Set before any service or remote call, so it is already True if one of them throws or
        ' takes long to answer.
        SwServizioInInterrogazione = True

        ' Refresh discards the cached status, so the reads below query the service again.
        ServiceControllerBrariDex.Refresh()

        Try
            ' This read is the only probe for whether the service exists. If it throws, the GoTo
            ' skips the status Select and the CanStop check. The block at
            ' FineProceduraInterrogaServizio then stops the poll timer and disables every option.
            Dim ServiceControllerStatus1 As ServiceProcess.ServiceControllerStatus = ServiceControllerBrariDex.Status
        Catch EccezionePerServizioCancellato As Exception
            ' Shows the exception's own text with the Attenzione title as a critical box, which
            ' blocks until the user closes it.
            MsgBox(EccezionePerServizioCancellato.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            EccezioneServizio = True
            GoTo FineProceduraInterrogaServizio
        End Try

        ' Every non-running status calls ControlliDisattivaTutti and shows OFF_LINE. Pending
        ' states colour the connector label yellow, while Paused and Stopped colour it red. Only
        ' Stopped enables ButtonAvvia, and no status other than Running enables ButtonArresta.
        Select Case ServiceControllerBrariDex.Status
            ' The six non-running cases differ only in label colour and ButtonAvvia. For example,
            ' a StartPending service shows a yellow label with both buttons disabled.
            Case ServiceProcess.ServiceControllerStatus.ContinuePending
                ControlliDisattivaTutti()
                ButtonAvvia.Enabled = False
                ButtonArresta.Enabled = False
                LabelConnettore.BackColor = Color.Yellow
                LabelConnettore.ForeColor = Color.Black
                LabelStatoConsole.Text = My.Resources.OFF_LINE
                ' The connector version text is reset for every non-running status, so a version
                ' shown while the service ran does not stay after it goes down.
                LabelVersioneConnettore.Text = My.Resources.NON_DISPONIBILE
            ' Paused gets the same red label as Stopped but, unlike Stopped, keeps ButtonAvvia
            ' disabled.
            Case ServiceProcess.ServiceControllerStatus.Paused
                ControlliDisattivaTutti()
                ButtonAvvia.Enabled = False
                ButtonArresta.Enabled = False
                LabelConnettore.BackColor = Color.Red
                LabelConnettore.ForeColor = Color.Black
                LabelStatoConsole.Text = My.Resources.OFF_LINE
                LabelVersioneConnettore.Text = My.Resources.NON_DISPONIBILE
            Case ServiceProcess.ServiceControllerStatus.PausePending
                ControlliDisattivaTutti()
                ButtonAvvia.Enabled = False
                ButtonArresta.Enabled = False
                LabelConnettore.BackColor = Color.Yellow
                LabelConnettore.ForeColor = Color.Black
                LabelStatoConsole.Text = My.Resources.OFF_LINE
                LabelVersioneConnettore.Text = My.Resources.NON_DISPONIBILE
            Case ServiceProcess.ServiceControllerStatus.StartPending
                ControlliDisattivaTutti()
                ButtonAvvia.Enabled = False
                ButtonArresta.Enabled = False
                LabelConnettore.BackColor = Color.Yellow
                LabelConnettore.ForeColor = Color.Black
                LabelStatoConsole.Text = My.Resources.OFF_LINE
                LabelVersioneConnettore.Text = My.Resources.NON_DISPONIBILE
            ' The only status from which a start can be requested through ButtonAvvia_Click.
            Case ServiceProcess.ServiceControllerStatus.Stopped
                ControlliDisattivaTutti()
                ButtonAvvia.Enabled = True
                ButtonArresta.Enabled = False
                LabelConnettore.BackColor = Color.Red
                LabelConnettore.ForeColor = Color.Black
                LabelStatoConsole.Text = My.Resources.OFF_LINE
                LabelVersioneConnettore.Text = My.Resources.NON_DISPONIBILE
            Case ServiceProcess.ServiceControllerStatus.StopPending
                ControlliDisattivaTutti()
                ButtonAvvia.Enabled = False
                ButtonArresta.Enabled = False
                LabelConnettore.BackColor = Color.Yellow
                LabelConnettore.ForeColor = Color.Black
                LabelStatoConsole.Text = My.Resources.OFF_LINE
                LabelVersioneConnettore.Text = My.Resources.NON_DISPONIBILE
            ' Unlike the other cases, Running does not call ControlliDisattivaTutti. The option
            ' controls are set instead by the update-state Select or by the console-offline branch
            ' below.
            Case ServiceProcess.ServiceControllerStatus.Running
                ButtonAvvia.Enabled = False
                ButtonArresta.Enabled = True
                ' Green with white text marks Running, while every other status uses black text on
                ' yellow or red.
                LabelConnettore.BackColor = Color.Green
                LabelConnettore.ForeColor = Color.White

                ' The console is tested again on each poll, so SwConsoleOnLine and the console
                ' label follow its latest answer.
                If TestaConnessioneConsole() Then

                    ' DoEvents pumps pending window messages, so timer ticks or clicks can be
                    ' handled before this method returns. SwServizioInInterrogazione stays True
                    ' for that whole time.
                    System.Windows.Forms.Application.DoEvents()

                    ' IN_LINEA appears only after the console answered. Every other path through
                    ' this method shows OFF_LINE.
                    LabelStatoConsole.Text = My.Resources.IN_LINEA
                    ' Set before the remote reads, so it stays True even if the progress or state
                    ' read then fails and the branch is left early.
                    SwConsoleOnLine = True

                    Try
                        ' A failure here covers both the remote call and the progress bar
                        ' assignment, which throws if the value is outside the bar's
                        ' Minimum..Maximum. If either fails, StatoEsecuzioneServizio is not
                        ' refreshed, because the state read comes after them.
                        PercentualeAvanzamento = OggettoRemoto.LeggiPercentualeEsecuzioneServizioAggiornamento
                        ProgressBarAvanzamentoProcesso.Value = PercentualeAvanzamento

                        ' StatoEsecuzioneServizio is a field, not a local. When this line is not
                        ' reached, it keeps the value from the previous poll.
                        StatoEsecuzioneServizio = OggettoRemoto.LeggiStatoServizioAggiornamento
                    Catch EccezioneLettuaStatoServizio As Exception
                        ' The exception itself is discarded and no message is shown, unlike the
                        ' other failures handled in this method.
                        EccezioneBooleana = True
                    End Try

                    ' Exit Select leaves the service-status Select, not just this branch. When
                    ' reading progress or state fails, the version lookup, the state colours and
                    ' the option enabling are all skipped. Those controls keep whatever enabled
                    ' state the previous poll gave them.
                    If EccezioneBooleana Then Exit Select

                    ' Once this flag is True, the version calls are not tried again. No line of
                    ' this method sets it back to False, so later polls take the NON_RAGGIUNGIBILE
                    ' branch.
                    If SwServerRALBETONonRaggiungibile = False Then
                        ' The connector version picks the call. For example, 3.0.10 uses
                        ' VersioneRALBETOServer with four ByRef values, while 3.1.0 uses
                        ' VersioneRALBETOServer20, which also returns error text.
                        ' VersioneConnettore is asked again in the failure branch below.
                        If OggettoRemoto.VersioneConnettore() <= New Version(3, 0, 11) Then
                            Try
                                EccezioneRitornoVersioneRALBETOBooleana = OggettoRemoto.VersioneRALBETOServer(VersioneRALBETOServer, VersioneRALBETOCodice, VersioneRALBETOSito, VersioneRALBETONumero)
                            Catch EccezioneRitornoVersioneRALBETO As Exception
                                ' Turns an exception from the older call into the same False
                                ' result as a negative answer, and keeps its message for the error
                                ' box.
                                EccezioneRitornoVersioneRALBETOStringa = EccezioneRitornoVersioneRALBETO.Message
                                EccezioneRitornoVersioneRALBETOBooleana = False
                            End Try
                        Else
                            Try
                                EccezioneRitornoVersioneRALBETOBooleana = OggettoRemoto.VersioneRALBETOServer20(VersioneRALBETOServer, VersioneRALBETOCodice, VersioneRALBETOSito, VersioneRALBETONumero, EccezioneRitornoVersioneRALBETOStringa)
                            Catch EccezioneRitornoVersioneRALBETO As Exception
                                ' Same handling for the newer call. Here the message comes from
                                ' the exception rather than from the call's ByRef output.
                                EccezioneRitornoVersioneRALBETOStringa = EccezioneRitornoVersioneRALBETO.Message
                                EccezioneRitornoVersioneRALBETOBooleana = False
                            End Try
                        End If

                        ' True means the four ByRef values were filled by the remote call. False
                        ' covers both a negative answer and a caught exception.
                        If EccezioneRitornoVersioneRALBETOBooleana Then

                            ' The server name is shown upper-cased, and the site as "code - site".
                            TextBoxRALBETOServer.Text = UCase(VersioneRALBETOServer)
                            ' For example, code "A1" and site "Sede" give "A1 - Sede".
                            TextBoxRALBETOCodiceSito.Text = VersioneRALBETOCodice & " - " & VersioneRALBETOSito
                            ' Only major versions 1 to 5 change the labels. Any other major leaves
                            ' the connector label, tab text and version text as they were. Under
                            ' major 2, only minors 0 and 5 set the version text.
                            Select Case VersioneRALBETONumero.Major
                                ' Each case builds the text from a product name, a release label
                                ' and the four version fields in parentheses. For example, major 3
                                ' with 3.0.2450.0 ends in " 2003 R2 (3.0.2450.0)".
                                Case 1
                                    LabelConnettore.Text = My.Resources.LanleRix_Connector_per_Microsoft_RALBETO
                                    TabPageRALBETO.Text = My.Resources.RALBETO
                                    TextBoxRALBETOVersioneStringa.Text = My.Resources.Microsoft_Systems_Management_Server & " 1.2 (" & VersioneRALBETONumero.Major & "." & VersioneRALBETONumero.Minor & "." & VersioneRALBETONumero.Build & "." & VersioneRALBETONumero.Revision & ")"
                                ' A major 2 with a minor other than 0 or 5, such as 2.1, still
                                ' updates the connector label and tab text but keeps the previous
                                ' version text.
                                Case 2
                                    LabelConnettore.Text = My.Resources.LanleRix_Connector_per_Microsoft_RALBETO
                                    TabPageRALBETO.Text = My.Resources.RALBETO
                                    Select Case VersioneRALBETONumero.Minor
                                        Case 0
                                            TextBoxRALBETOVersioneStringa.Text = My.Resources.Microsoft_Systems_Management_Server & " 2.0 (" & VersioneRALBETONumero.Major & "." & VersioneRALBETONumero.Minor & "." & VersioneRALBETONumero.Build & "." & VersioneRALBETONumero.Revision & ")"
                                        Case 5
                                            TextBoxRALBETOVersioneStringa.Text = My.Resources.Microsoft_Systems_Management_Server & " 2003 (" & VersioneRALBETONumero.Major & "." & VersioneRALBETONumero.Minor & "." & VersioneRALBETONumero.Build & "." & VersioneRALBETONumero.Revision & ")"
                                    End Select
                                Case 3
                                    LabelConnettore.Text = My.Resources.LanleRix_Connector_per_Microsoft_RALBETO
                                    TabPageRALBETO.Text = My.Resources.RALBETO
                                    TextBoxRALBETOVersioneStringa.Text = My.Resources.Microsoft_Systems_Management_Server & " 2003 R2 (" & VersioneRALBETONumero.Major & "." & VersioneRALBETONumero.Minor & "." & VersioneRALBETONumero.Build & "." & VersioneRALBETONumero.Revision & ")"
                                ' From major 4 on, the label and tab switch to the SCCM resource
                                ' strings, while majors 1 to 3 use the RALBETO ones.
                                Case 4
                                    LabelConnettore.Text = My.Resources.LanleRix_Connector_per_Microsoft_SCCM
                                    TabPageRALBETO.Text = My.Resources.SCCM
                                    TextBoxRALBETOVersioneStringa.Text = My.Resources.Microsoft_System_Center_Configuration_Manager & " 2007 (" & VersioneRALBETONumero.Major & "." & VersioneRALBETONumero.Minor & "." & VersioneRALBETONumero.Build & "." & VersioneRALBETONumero.Revision & ")"

                                Case 5
                                    LabelConnettore.Text = My.Resources.LanleRix_Connector_per_Microsoft_SCCM
                                    TabPageRALBETO.Text = My.Resources.SCCM

                                    ' The split falls at build 8239. For example, 5.0.8239.1000 is
                                    ' shown as "2012 (5.0.8239.1000)" and 5.0.8240.1000 as "C.B.
                                    ' (5.0.8240.1000)".
                                    If VersioneRALBETONumero.Build <= 8239 Then
                                        TextBoxRALBETOVersioneStringa.Text = My.Resources.Microsoft_System_Center_Configuration_Manager & " 2012 (" & VersioneRALBETONumero.Major & "." & VersioneRALBETONumero.Minor & "." & VersioneRALBETONumero.Build & "." & VersioneRALBETONumero.Revision & ")"
                                    Else
                                        TextBoxRALBETOVersioneStringa.Text = My.Resources.Microsoft_System_Center_Configuration_Manager & " C.B. (" & VersioneRALBETONumero.Major & "." & VersioneRALBETONumero.Minor & "." & VersioneRALBETONumero.Build & "." & VersioneRALBETONumero.Revision & ")"
                                    End If

                            End Select

                        Else

                            ' Older connectors give no error text, so the message lists likely
                            ' causes instead of the server's answer.
                            If OggettoRemoto.VersioneConnettore() <= New Version(3, 0, 11) Then
                                ' Joins the two resource sentences with ". " and shows them in a
                                ' critical box that blocks the poll until it is closed.
                                MsgBox(My.Resources.Il_server_SCCM_collegato_tramite_il_connettore_non_è_al_momento_raggiungibile & ". " & My.Resources.Il_server_SCCM_potrebbe_avere_un_problema_momentaneo_oppure_l_account_di_servizio_del_connettore_potrebbe_non_disporre_di_sufficienti_diritti_per_accedere_al_database, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            Else
                                ' The appended error text is either the ByRef output of
                                ' VersioneRALBETOServer20 or the caught exception's message.
                                MsgBox(My.Resources.Il_server_SCCM_collegato_tramite_il_connettore_non_è_al_momento_raggiungibile & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio + ": " & EccezioneRitornoVersioneRALBETOStringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If

                            ' Set only after the version query failed, which makes the error
                            ' message appear once rather than on every poll.
                            SwServerRALBETONonRaggiungibile = True

                        End If

                    Else

                        ' Reached on every poll after the flag was set, so these three boxes are
                        ' overwritten each time. The connector label and tab text keep their last
                        ' values.
                        TextBoxRALBETOServer.Text = My.Resources.NON_RAGGIUNGIBILE
                        TextBoxRALBETOCodiceSito.Text = My.Resources.NON_RAGGIUNGIBILE
                        TextBoxRALBETOVersioneStringa.Text = My.Resources.NON_RAGGIUNGIBILE

                    End If

                    ' Only five states are handled, and any other value leaves the state label and
                    ' every option control as the previous poll set them. Four of the five enable
                    ' the options and differ only in the label, while SERVIZIO_IN_ESECUZIONE
                    ' disables them.
                    Select Case StatoEsecuzioneServizio
                        Case BrariDex.MetodiRemoti.ReturnGestioneEsecuzioneServizio.SERVIZIO_COMPLETATO_CON_SUCCESSO
                            LabelStatoServizio.Text = My.Resources.COMPLETATO_CORRETTAMENTE
                            LabelStatoServizio.ForeColor = Color.Black
                            ' A new bold Font is built from the label's current font on each poll,
                            ' so family and size are kept and only the style is forced to bold.
                            LabelStatoServizio.Font = New Font(LabelStatoServizio.Font, FontStyle.Bold)
                            ' Resetting to SystemColors.Control clears a yellow or red background
                            ' left by an earlier error state.
                            LabelStatoServizio.BackColor = SystemColors.Control

                            ' The four update buttons are enabled in every handled state except
                            ' SERVIZIO_IN_ESECUZIONE.
                            ButtonEseguiAggiornamentoCompleto.Enabled = True
                            ButtonPianificaAggiornamentoCompleto.Enabled = True
                            ButtonEseguiAggiornamentoIncrementale.Enabled = True
                            ButtonPianificaAggiornamentoIncrementale.Enabled = True

                            ' The NetBIOS and MAC update choices are offered only when the
                            ' database version is below 3.5.0. From 3.5.0 on, they stay disabled
                            ' in every state.
                            If VersioneDataBase < New Version(3, 5, 0) Then
                                RadioButtonAggiornaNetBIOS.Enabled = True
                                RadioButtonAggiornaMAC.Enabled = True
                            Else
                                RadioButtonAggiornaNetBIOS.Enabled = False
                                RadioButtonAggiornaMAC.Enabled = False
                            End If
                            ' Enabling follows the checkboxes. The organization combo and
                            ' CheckBoxInserisciInCarico need the organization limit to be checked.
                            ' UpDownLimitePostazioneCarico also needs CheckBoxInserisciInCarico to
                            ' be checked.
                            If CheckBoxLimitaContestoOrganizzazione.Checked Then
                                ImageComboOrganizzazioni.Enabled = True
                                CheckBoxInserisciInCarico.Enabled = True
                                If CheckBoxInserisciInCarico.Checked Then
                                    UpDownLimitePostazioneCarico.Enabled = True
                                Else
                                    UpDownLimitePostazioneCarico.Enabled = False
                                End If
                            Else
                                ImageComboOrganizzazioni.Enabled = False
                                CheckBoxInserisciInCarico.Enabled = False
                                UpDownLimitePostazioneCarico.Enabled = False
                            End If
                            ' The domain/workgroup text box is usable only while its limit
                            ' checkbox is checked. The checkboxes themselves are always enabled in
                            ' this state.
                            If CheckBoxLimitaContestoDominioWorkGroup.Checked Then
                                TextBoxDominioWorkGroup.Enabled = True
                            Else
                                TextBoxDominioWorkGroup.Enabled = False
                            End If
                            CheckBoxLimitaContestoOrganizzazione.Enabled = True
                            CheckBoxLimitaContestoDominioWorkGroup.Enabled = True

                            ' Among the update states handled here, the log level choices and log
                            ' settings depend on no checkbox. They are enabled in every state
                            ' except SERVIZIO_IN_ESECUZIONE.
                            RadioButtonTipoLogCritici.Enabled = True
                            RadioButtonTipoLogCriticiWarning.Enabled = True
                            RadioButtonTipoLogCriticiWarningInfo.Enabled = True
                            CheckBoxRegistraSQLServer.Enabled = True
                            CheckBoxRegistraApplicationLog.Enabled = True
                            UpDownGiorniCancellazioneLog.Enabled = True

                        ' Enables exactly the same controls as the success case. Only the label
                        ' text and its yellow background differ.
                        Case BrariDex.MetodiRemoti.ReturnGestioneEsecuzioneServizio.SERVIZIO_COMPLETATO_CON_ERRORI
                            LabelStatoServizio.Text = My.Resources.COMPLETATO_CON_ERRORI
                            LabelStatoServizio.ForeColor = Color.Black
                            LabelStatoServizio.Font = New Font(LabelStatoServizio.Font, FontStyle.Bold)
                            LabelStatoServizio.BackColor = Color.Yellow

                            ButtonEseguiAggiornamentoCompleto.Enabled = True
                            ButtonPianificaAggiornamentoCompleto.Enabled = True
                            ButtonEseguiAggiornamentoIncrementale.Enabled = True
                            ButtonPianificaAggiornamentoIncrementale.Enabled = True

                            If VersioneDataBase < New Version(3, 5, 0) Then
                                RadioButtonAggiornaNetBIOS.Enabled = True
                                RadioButtonAggiornaMAC.Enabled = True
                            Else
                                RadioButtonAggiornaNetBIOS.Enabled = False
                                RadioButtonAggiornaMAC.Enabled = False
                            End If
                            If CheckBoxLimitaContestoOrganizzazione.Checked Then
                                ImageComboOrganizzazioni.Enabled = True
                                CheckBoxInserisciInCarico.Enabled = True
                                If CheckBoxInserisciInCarico.Checked Then
                                    UpDownLimitePostazioneCarico.Enabled = True
                                Else
                                    UpDownLimitePostazioneCarico.Enabled = False
                                End If
                            Else
                                ImageComboOrganizzazioni.Enabled = False
                                CheckBoxInserisciInCarico.Enabled = False
                                UpDownLimitePostazioneCarico.Enabled = False
                            End If
                            If CheckBoxLimitaContestoDominioWorkGroup.Checked Then
                                TextBoxDominioWorkGroup.Enabled = True
                            Else
                                TextBoxDominioWorkGroup.Enabled = False
                            End If
                            CheckBoxLimitaContestoOrganizzazione.Enabled = True
                            CheckBoxLimitaContestoDominioWorkGroup.Enabled = True

                            RadioButtonTipoLogCritici.Enabled = True
                            RadioButtonTipoLogCriticiWarning.Enabled = True
                            RadioButtonTipoLogCriticiWarningInfo.Enabled = True
                            CheckBoxRegistraSQLServer.Enabled = True
                            CheckBoxRegistraApplicationLog.Enabled = True
                            UpDownGiorniCancellazioneLog.Enabled = True

                        ' Waiting state: the same enabling as success, with the label on the
                        ' default background.
                        Case BrariDex.MetodiRemoti.ReturnGestioneEsecuzioneServizio.SERVIZIO_IN_ATTESA
                            LabelStatoServizio.Text = My.Resources.IN_ATTESA
                            LabelStatoServizio.ForeColor = Color.Black
                            LabelStatoServizio.Font = New Font(LabelStatoServizio.Font, FontStyle.Bold)
                            LabelStatoServizio.BackColor = SystemColors.Control

                            ButtonEseguiAggiornamentoCompleto.Enabled = True
                            ButtonPianificaAggiornamentoCompleto.Enabled = True
                            ButtonEseguiAggiornamentoIncrementale.Enabled = True
                            ButtonPianificaAggiornamentoIncrementale.Enabled = True

                            If VersioneDataBase < New Version(3, 5, 0) Then
                                RadioButtonAggiornaNetBIOS.Enabled = True
                                RadioButtonAggiornaMAC.Enabled = True
                            Else
                                RadioButtonAggiornaNetBIOS.Enabled = False
                                RadioButtonAggiornaMAC.Enabled = False
                            End If
                            If CheckBoxLimitaContestoOrganizzazione.Checked Then
                                ImageComboOrganizzazioni.Enabled = True
                                CheckBoxInserisciInCarico.Enabled = True
                                If CheckBoxInserisciInCarico.Checked Then
                                    UpDownLimitePostazioneCarico.Enabled = True
                                Else
                                    UpDownLimitePostazioneCarico.Enabled = False
                                End If
                            Else
                                ImageComboOrganizzazioni.Enabled = False
                                CheckBoxInserisciInCarico.Enabled = False
                                UpDownLimitePostazioneCarico.Enabled = False
                            End If
                            If CheckBoxLimitaContestoDominioWorkGroup.Checked Then
                                TextBoxDominioWorkGroup.Enabled = True
                            Else
                                TextBoxDominioWorkGroup.Enabled = False
                            End If
                            CheckBoxLimitaContestoOrganizzazione.Enabled = True
                            CheckBoxLimitaContestoDominioWorkGroup.Enabled = True

                            RadioButtonTipoLogCritici.Enabled = True
                            RadioButtonTipoLogCriticiWarning.Enabled = True
                            RadioButtonTipoLogCriticiWarningInfo.Enabled = True
                            CheckBoxRegistraSQLServer.Enabled = True
                            CheckBoxRegistraApplicationLog.Enabled = True
                            UpDownGiorniCancellazioneLog.Enabled = True


                        ' While an update runs, the label text turns red on the default
                        ' background. Every update, context and logging control is disabled,
                        ' whatever the checkboxes and database version say.
                        Case BrariDex.MetodiRemoti.ReturnGestioneEsecuzioneServizio.SERVIZIO_IN_ESECUZIONE
                            LabelStatoServizio.Text = My.Resources.IN_ESECUZIONE
                            LabelStatoServizio.ForeColor = Color.Red
                            LabelStatoServizio.Font = New Font(LabelStatoServizio.Font, FontStyle.Bold)
                            LabelStatoServizio.BackColor = SystemColors.Control

                            ButtonEseguiAggiornamentoCompleto.Enabled = False
                            ButtonPianificaAggiornamentoCompleto.Enabled = False
                            ButtonEseguiAggiornamentoIncrementale.Enabled = False
                            ButtonPianificaAggiornamentoIncrementale.Enabled = False

                            ' Disabled here regardless of VersioneDataBase, unlike the other
                            ' states.
                            RadioButtonAggiornaNetBIOS.Enabled = False
                            RadioButtonAggiornaMAC.Enabled = False

                            ' The checkboxes that govern the combo and text box are disabled too,
                            ' so the user cannot toggle their Checked values while this state
                            ' lasts.
                            ImageComboOrganizzazioni.Enabled = False
                            TextBoxDominioWorkGroup.Enabled = False
                            CheckBoxLimitaContestoOrganizzazione.Enabled = False
                            CheckBoxInserisciInCarico.Enabled = False
                            UpDownLimitePostazioneCarico.Enabled = False
                            CheckBoxLimitaContestoDominioWorkGroup.Enabled = False

                            RadioButtonTipoLogCritici.Enabled = False
                            RadioButtonTipoLogCriticiWarning.Enabled = False
                            RadioButtonTipoLogCriticiWarningInfo.Enabled = False
                            CheckBoxRegistraSQLServer.Enabled = False
                            CheckBoxRegistraApplicationLog.Enabled = False
                            UpDownGiorniCancellazioneLog.Enabled = False

                        ' Same enabling as success. The red background is what sets this state
                        ' apart from the yellow one for completion with errors.
                        Case BrariDex.MetodiRemoti.ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE
                            LabelStatoServizio.Text = My.Resources.INTERROTTO_CON_ERRORI
                            LabelStatoServizio.ForeColor = Color.Black
                            LabelStatoServizio.Font = New Font(LabelStatoServizio.Font, FontStyle.Bold)
                            LabelStatoServizio.BackColor = Color.Red

                            ButtonEseguiAggiornamentoCompleto.Enabled = True
                            ButtonPianificaAggiornamentoCompleto.Enabled = True
                            ButtonEseguiAggiornamentoIncrementale.Enabled = True
                            ButtonPianificaAggiornamentoIncrementale.Enabled = True

                            If VersioneDataBase < New Version(3, 5, 0) Then
                                RadioButtonAggiornaNetBIOS.Enabled = True
                                RadioButtonAggiornaMAC.Enabled = True
                            Else
                                RadioButtonAggiornaNetBIOS.Enabled = False
                                RadioButtonAggiornaMAC.Enabled = False
                            End If
                            If CheckBoxLimitaContestoOrganizzazione.Checked Then
                                ImageComboOrganizzazioni.Enabled = True
                                CheckBoxInserisciInCarico.Enabled = True
                                If CheckBoxInserisciInCarico.Checked Then
                                    UpDownLimitePostazioneCarico.Enabled = True
                                Else
                                    UpDownLimitePostazioneCarico.Enabled = False
                                End If
                            Else
                                ImageComboOrganizzazioni.Enabled = False
                                CheckBoxInserisciInCarico.Enabled = False
                                UpDownLimitePostazioneCarico.Enabled = False
                            End If
                            If CheckBoxLimitaContestoDominioWorkGroup.Checked Then
                                TextBoxDominioWorkGroup.Enabled = True
                            Else
                                TextBoxDominioWorkGroup.Enabled = False
                            End If
                            CheckBoxLimitaContestoOrganizzazione.Enabled = True
                            CheckBoxLimitaContestoDominioWorkGroup.Enabled = True

                            RadioButtonTipoLogCritici.Enabled = True
                            RadioButtonTipoLogCriticiWarning.Enabled = True
                            RadioButtonTipoLogCriticiWarningInfo.Enabled = True
                            CheckBoxRegistraSQLServer.Enabled = True
                            CheckBoxRegistraApplicationLog.Enabled = True
                            UpDownGiorniCancellazioneLog.Enabled = True

                    End Select

                Else
                    ' The service is running but the console did not answer, so every update and
                    ' logging option is disabled. ButtonArresta keeps the enabled state set above,
                    ' so the service can still be stopped.
                    LabelStatoConsole.Text = My.Resources.OFF_LINE
                    ' Reset on each poll where the console does not answer, even if an earlier
                    ' poll had set it True.
                    SwConsoleOnLine = False
                    ButtonEseguiAggiornamentoCompleto.Enabled = False
                    ButtonPianificaAggiornamentoCompleto.Enabled = False
                    ButtonEseguiAggiornamentoIncrementale.Enabled = False
                    ButtonPianificaAggiornamentoIncrementale.Enabled = False
                    RadioButtonAggiornaNetBIOS.Enabled = False
                    RadioButtonAggiornaMAC.Enabled = False
                    ImageComboOrganizzazioni.Enabled = False
                    TextBoxDominioWorkGroup.Enabled = False
                    CheckBoxLimitaContestoOrganizzazione.Enabled = False
                    CheckBoxInserisciInCarico.Enabled = False
                    UpDownLimitePostazioneCarico.Enabled = False
                    CheckBoxLimitaContestoDominioWorkGroup.Enabled = False
                    RadioButtonTipoLogCritici.Enabled = False
                    RadioButtonTipoLogCriticiWarning.Enabled = False
                    RadioButtonTipoLogCriticiWarningInfo.Enabled = False
                    CheckBoxRegistraSQLServer.Enabled = False
                    CheckBoxInserisciInCarico.Enabled = False
                    UpDownLimitePostazioneCarico.Enabled = False
                    CheckBoxRegistraApplicationLog.Enabled = False
                    UpDownGiorniCancellazioneLog.Enabled = False

                End If

        End Select

        ' This runs after the status Select for every status. If the service reports it cannot
        ' stop, it overrides the ButtonArresta.Enabled = True set for Running. The exception path
        ' jumps past it.
        If Not ServiceControllerBrariDex.CanStop Then
            ' For example, a Running service that cannot stop ends with both ButtonAvvia and
            ' ButtonArresta disabled. For the other statuses, ButtonArresta is already False, so
            ' this changes nothing there.
            ButtonArresta.Enabled = False
        End If

FineProceduraInterrogaServizio:

        ' Reached only when the status could not be read. Stopping TimerTestConsole means the
        ' timer no longer drives new polls. ButtonAvvia and ButtonArresta are left as they were.
        If EccezioneServizio Then
            TimerTestConsole.Enabled = False

            ' Falls back to OFF_LINE and disables the same controls as the console-offline branch,
            ' whatever the last successful poll had shown.
            LabelStatoConsole.Text = My.Resources.OFF_LINE
            SwConsoleOnLine = False
            ButtonEseguiAggiornamentoCompleto.Enabled = False
            ButtonPianificaAggiornamentoCompleto.Enabled = False
            ButtonEseguiAggiornamentoIncrementale.Enabled = False
            ButtonPianificaAggiornamentoIncrementale.Enabled = False
            RadioButtonAggiornaNetBIOS.Enabled = False
            RadioButtonAggiornaMAC.Enabled = False
            ImageComboOrganizzazioni.Enabled = False
            TextBoxDominioWorkGroup.Enabled = False
            CheckBoxLimitaContestoOrganizzazione.Enabled = False
            CheckBoxInserisciInCarico.Enabled = False
            UpDownLimitePostazioneCarico.Enabled = False
            CheckBoxLimitaContestoDominioWorkGroup.Enabled = False
            RadioButtonTipoLogCritici.Enabled = False
            RadioButtonTipoLogCriticiWarning.Enabled = False
            RadioButtonTipoLogCriticiWarningInfo.Enabled = False
            CheckBoxRegistraSQLServer.Enabled = False
            CheckBoxInserisciInCarico.Enabled = False
            UpDownLimitePostazioneCarico.Enabled = False
            CheckBoxRegistraApplicationLog.Enabled = False
            UpDownGiorniCancellazioneLog.Enabled = False
        End If

        ' Cleared on both the normal path and the GoTo path, since the label sits before this
        ' line.
        SwServizioInInterrogazione = False

    End Sub

#End Region

    ''' <summary>
    ''' ServiceController.Start only sends the start request and does not wait for Running. The
    ''' status shown is updated on a later InterrogaServizio call.
    ''' </summary>
    Private Sub ButtonAvvia_Click(sender As Object, e As EventArgs) Handles ButtonAvvia.Click

        ' Records whether Start threw, so the follow-up steps run only after the request was sent
        ' without error.
        Dim Eccezione As Boolean = False

        Try
            ' Any exception from the start request is caught and reported, so a refused start
            ' leaves the buttons as they were.
            ServiceControllerBrariDex.Start()
        Catch EccezioneAvvioServizio As Exception
            Eccezione = True
            ' The exception's message is appended to the resource text after ": ", in a critical
            ' box with the Attenzione title.
            MsgBox(My.Resources.Errori_durante_l_avvio_del_servizio_Il_sistema_ha_risposto_con_il_messaggio + ": " & EccezioneAvvioServizio.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not Eccezione Then
            ' Disabled right away so a second start request cannot be sent before the next poll
            ' sets the buttons again.
            ButtonAvvia.Enabled = False
            ' The result is discarded, because the service may not answer yet this soon after the
            ' start request.
            Call TestaConnessioneConsole()
            ' Raised only when Start did not throw.
            RaiseEvent ValoriSalvati()
        End If

    End Sub

End Class
