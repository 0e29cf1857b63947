' Keeps the connector's property page in step with the Windows service behind it and with the
' remote console that runs inside that service. GlobalizzaControlli only fills captions from the
' localized resources. InterrogaServizio reads the service state through
' ServiceControllerLanleRixCon and asks the console, through OggettoRemoto, for the current data
' file, the progress and the update status; from those results it colours the status labels and
' switches the settings controls on or off. The checks are nested: the console is contacted only
' while the service reports Running, and the update-status rules run only when all the remote
' progress reads succeed. InterrogaServizio shares state with the rest of the class through
' SwServizioInInterrogazione, SwConsoleOnLine, StatoEsecuzioneServizio and VersioneDataBase.
Imports System.IO.Path
Imports System.ServiceProcess.ServiceController
Imports System.ServiceProcess.ServiceControllerStatus
Imports LanleRix.StoredProcedures.ModuloFunzioni
Imports LanleRix.ModuliComuni.OrganizzazioneObj
Imports LanleRix.StoredProcedures.ModuloOggetti
Imports LanleRix.StoredProcedures.ModuloICS
Imports LanleRix.StoredProcedures.ModuloLogging
Imports LanleRix.StoredProcedures.ModuloKB
Imports LanleRix.StoredProcedures.ModuloLicenze
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry.RegistrazioneWindows
Imports Microsoft.Msagl.GraphViewerGdi

Partial Public Class ProprietàConnettoreLanleRixCon
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Assigns every caption from My.Resources, grouped by tab page, so the displayed language
    ''' follows the resource set chosen for the current UI culture. It sets only Text properties and
    ''' never touches Enabled, Checked or any value, so it can run again at any time without
    ''' changing what the user has entered.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        '************************************************************************************************************
        'modifica 16/01/08
        'DORMENIX
        'modifiche per il supporto della delocalizzazione
        '************************************************************************************************************

        'titoli dei tabpage
        Me.TabPagePianificazione.Text = My.Resources.Pianificazione
        Me.TabPageTipoLog.Text = My.Resources.Tipo_log
        Me.TabPageTipoAggiornamento.Text = My.Resources.Tipo_aggiornamento
        Me.TabPageGenerale.Text = My.Resources.Generale
        Me.TabPageKiXtart.Text = My.Resources.KiXtart

        '**** tabpageaggiornamento ****
        Me.GroupBoxAggiornamentoCompleto.Text = My.Resources.Aggiornamento_completo
        Me.ButtonEseguiAggiornamentoCompleto.Text = My.Resources.Esegui_ora
        Me.ButtonPianificaAggiornamentoCompleto.Text = My.Resources.Pianifica
        Me.CheckBoxUploadFileXML.Text = My.Resources.Allega_i_file_di_dati_agli_oggetti_aggiornati
        Me.LabelProgresso.Text = My.Resources.Progresso
        Me.GroupBoxUltimaEsecuzioneProcesso.Text = My.Resources.Ultima_esecuzione
        Me.LabelFileDatiCorrente2.Text = My.Resources.Ultimo_file_letto

        '**** tabpagelog ****
        Me.RadioButtonTipoLogCritici.Text = My.Resources.Registra_solo_gli_eventi_critici + " (*)"
        ' The " (*)" marker on this radio button and on the critical-only one above ties both to
        ' the footnote set on LabelAvvisoLog below. The all-events option carries no marker.
        Me.RadioButtonTipoLogCriticiWarning.Text = My.Resources.Registra_eventi_critici_ed_allarmi + " (*)"
        Me.RadioButtonTipoLogCriticiWarningInfo.Text = My.Resources.Registra_tutti_gli_eventi
        Me.CheckBoxRegistraSQLServer.Text = My.Resources.Registra_su_SQL_Server
        Me.CheckBoxRegistraApplicationLog.Text = My.Resources.Registra_su_Application_Log_del_server_su_cui_è_installato_il_connettore
        ' The footnote starts with the same "(*) " marker that is appended to the two restricted
        ' log levels, so the three strings must keep matching markers if one of them is edited.
        Me.LabelAvvisoLog.Text = "(*) " + My.Resources.Alcuni_importanti_eventi_di_livello_inferiore_saranno_visualizzati_comunque
        Me.LabelGiorniDurataRighe.Text = My.Resources.Giorni_di_durata_delle_registrazioni_nel_log_del_connettore_1_giorno_minimo

        '**** tabpagegenerale ****
        Me.RadioButtonAggiornaNetBIOS.Text = My.Resources.Aggiorna_per_Dominio_Nome_NetBIOS
        Me.RadioButtonAggiornaMAC.Text = My.Resources.Aggiorna_per_MAC_Address
        Me.CheckBoxLimitaContestoOrganizzazione.Text = My.Resources.Limita_il_contesto_di_aggiornamento_ad_una_sola_organizzazione
        Me.CheckBoxInserisciInCarico.Text = My.Resources.Inserisci_gli_oggetti_nuovi_nella_postazione_di_Carico
        Me.LabelLimitePostazioneCarico.Text = My.Resources.Numero_limite_di_oggetti_nella_postazione_di_carico_0___nessun_limite
        Me.CheckBoxLimitaContestoDominioWorkGroup.Text = My.Resources.Limita_il_contesto_di_aggiornamento_ad_un_solo_dominio_o_workgroup

        '**** tabpanelprogrammazione ****
        Me.ButtonAvvia.Text = My.Resources.Avvia
        Me.ButtonArresta.Text = My.Resources.Arresta
        Me.ButtonSospendi.Text = My.Resources.Sospendi
        Me.ButtonRiprendi.Text = My.Resources.Riprendi
        ' LabelStatoConsole2 is only the fixed caption. The value next to it, LabelStatoConsole,
        ' is written by InterrogaServizio on every refresh.
        Me.LabelStatoConsole2.Text = My.Resources.La_console_del_servizio_è

        '**** tabpagekixtart ****
        Me.LabelAvvertenza.Text = My.Resources.AVVERTENZA
        Me.LabelTestoAvvertenza.Text = My.Resources.KiXtart_è_uno_strumento_di_terze_parti_che_non_viene_fornito_con_LanleRix_Connector_LanleRix_Connector_crea_solo_uno_script_automatico_a_partire_dalle_informazioni_sulle_share_dati_e_sui_siti_Per_informazioni_su_KiXtart_consultare_la_sua_home_page
        Me.LabelPosizioneDiKiXtartSullaRete.Text = My.Resources.Posizione_di_KiXtart_sulla_rete
        Me.CheckBoxCaricaAncheSystemComponent.Text = My.Resources.Importa_anche_le_applicazioni_di_sistema
        Me.CheckBoxGeneraScriptPerFloppy.Text = My.Resources.Genera_anche_lo_script_per_i_supporti_rimovibili
        Me.ButtonAggiornaScript.Text = My.Resources.Aggiorna_script

    End Sub

    ''' <summary>
    ''' Permette di conoscere lo stato del connettore e della relativa console di servizio.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    '''  23/04/08	Creato
    '''  18/01/10	Caricate anche le informazioni su qual è l'ultimo file letto dal Connettore
    ''' </history>
    ''' 
    Private Sub InterrogaServizio()

        ' Receives the completion percentage from the console. Being a Byte it can only hold 0 to
        ' 255, and it is copied into the progress bar without any scaling.
        Dim ByteAvanzamento As Byte
        ' Set when any step of the remote progress Try below throws. It skips the whole
        ' update-status Select, so the settings controls keep whatever Enabled state they had
        ' before this call.
        Dim swErrorePercentualeEsecuzione As Boolean = False
        ' Set when the service status cannot be read at all. It sends control to the final Else
        ' branch, which disables every settings control and the console-test timer.
        Dim swErroreInterrogazioneServizio As Boolean = False
        ' Raised for the whole query and lowered only on the last line of the method. Any
        ' exception that escapes between here and there leaves it raised.
        SwServizioInInterrogazione = True

        'aggiorna lo stato del servizio windows 
        ServiceControllerLanleRixCon.Refresh()

        'prima di tutto controlla se il servizio è installato nel server selezionato
        Try
            ' Reading Status is the existence check. After Refresh, a ServiceController whose
            ' service is not present on the target machine, or whose machine cannot be reached,
            ' throws here, and the Catch turns that into the message box and the error flag. The
            ' value itself is read again by the Select further down.
            Dim currentStatus = ServiceControllerLanleRixCon.Status

        Catch ex As Exception

            ' The message box is modal, so the rest of the refresh waits until the user closes it.
            ' The exception text is shown unchanged, under the localized title.
            MsgBox(ex.Message, vbCritical, My.Resources.Attenzione)
            swErroreInterrogazioneServizio = True

        End Try


        ' Only a service whose status could be read gets the per-state handling. The Else at the
        ' end covers the unreadable case.
        If Not swErroreInterrogazioneServizio Then
            'il servizio è installato, verifica solo il suo stato
            Select Case ServiceControllerLanleRixCon.Status

                ' All six non-running states share one shape: ControlliDisattivaTutti switches off
                ' the settings controls, the stop button is disabled, the console is reported off
                ' line and the connector version as not available. They differ only in the
                ' connector label colour and in whether the start button is enabled.
                Case ContinuePending
                    ControlliDisattivaTutti()

                    ButtonAvvia.Enabled = False
                    ButtonArresta.Enabled = False
                    LabelConnettore.BackColor = System.Drawing.Color.Yellow
                    LabelConnettore.ForeColor = System.Drawing.Color.Black

                    LabelStatoConsole.Text = My.Resources.OFF_LINE
                    LabelVersioneConnettore.Text = My.Resources.NON_DISPONIBILE


                ' Paused and Stopped are settled states and get a red label. The four pending
                ' states get yellow.
                Case Paused
                    ControlliDisattivaTutti()

                    ButtonAvvia.Enabled = False
                    ButtonArresta.Enabled = False
                    LabelConnettore.BackColor = System.Drawing.Color.Red
                    LabelConnettore.ForeColor = System.Drawing.Color.Black

                    LabelStatoConsole.Text = My.Resources.OFF_LINE
                    LabelVersioneConnettore.Text = My.Resources.NON_DISPONIBILE


                Case PausePending
                    ControlliDisattivaTutti()

                    ButtonAvvia.Enabled = False
                    ButtonArresta.Enabled = False
                    LabelConnettore.BackColor = System.Drawing.Color.Yellow
                    LabelConnettore.ForeColor = System.Drawing.Color.Black

                    LabelStatoConsole.Text = My.Resources.OFF_LINE
                    LabelVersioneConnettore.Text = My.Resources.NON_DISPONIBILE


                Case StartPending
                    ControlliDisattivaTutti()

                    ButtonAvvia.Enabled = False
                    ButtonArresta.Enabled = False
                    LabelConnettore.BackColor = System.Drawing.Color.Yellow
                    LabelConnettore.ForeColor = System.Drawing.Color.Black

                    LabelStatoConsole.Text = My.Resources.OFF_LINE
                    LabelVersioneConnettore.Text = My.Resources.NON_DISPONIBILE


                ' Stopped is the only state in which the start button is turned on here. A paused
                ' service gets neither start nor stop.
                Case Stopped
                    ControlliDisattivaTutti()

                    ButtonAvvia.Enabled = True
                    ButtonArresta.Enabled = False
                    LabelConnettore.BackColor = System.Drawing.Color.Red
                    LabelConnettore.ForeColor = System.Drawing.Color.Black

                    LabelStatoConsole.Text = My.Resources.OFF_LINE
                    LabelVersioneConnettore.Text = My.Resources.NON_DISPONIBILE


                Case StopPending
                    ControlliDisattivaTutti()

                    ButtonAvvia.Enabled = False
                    ButtonArresta.Enabled = False
                    LabelConnettore.BackColor = System.Drawing.Color.Yellow
                    LabelConnettore.ForeColor = System.Drawing.Color.Black

                    LabelStatoConsole.Text = My.Resources.OFF_LINE
                    LabelVersioneConnettore.Text = My.Resources.NON_DISPONIBILE


                ' Running is the only state that does not go through ControlliDisattivaTutti. Here
                ' the settings controls are set one by one, depending on whether the console
                ' answers and on the update status it reports. It is also the only case where the
                ' connector label gets white text, on green.
                Case System.ServiceProcess.ServiceControllerStatus.Running

                    ButtonAvvia.Enabled = False
                    ButtonArresta.Enabled = True
                    LabelConnettore.BackColor = System.Drawing.Color.Green
                    LabelConnettore.ForeColor = System.Drawing.Color.White

                    ' The console is contacted only while the Windows service runs. A False result
                    ' means the service is up but its console does not answer, which the Else
                    ' further down handles.
                    If TestaConnessioneConsole() Then

                        'la console è attiva, informa l'utente
                        LabelStatoConsole.Text = My.Resources.IN_LINEA
                        'set flag
                        SwConsoleOnLine = True

                        'informazioni sul file dati XML letto la prima volta dalla ConsoleLanleRixCon
                        Try
                            ' If the current file cannot be read, both labels are hidden. A later
                            ' successful read shows them again.
                            LabelFileDatiCorrente.Text = OggettoRemoto.LeggiFileXMLCorrente
                            LabelFileDatiCorrente.Visible = True
                            LabelFileDatiCorrente2.Visible = True
                        Catch ex As Exception
                            LabelFileDatiCorrente.Visible = False
                            LabelFileDatiCorrente2.Visible = False
                        End Try


                        'carica l'altezza della barra di avanzamento
                        Try
                            ' The three steps share one Try. If the percentage read, the progress
                            ' bar assignment or the status read fails, the flag is set, and the
                            ' Select below does not run. StatoEsecuzioneServizio then keeps the
                            ' value from the previous call. If only the status read fails, the bar
                            ' already shows the new percentage.
                            ByteAvanzamento = OggettoRemoto.LeggiPercentualeEsecuzioneServizioAggiornamento()
                            ' ProgressBar.Value throws ArgumentOutOfRangeException for a value
                            ' outside the bar's Minimum..Maximum. A percentage beyond the bar's
                            ' range is therefore treated like a failed remote read: 150 against a
                            ' range of 0 to 100 sets the error flag.
                            ProgressBarAvanzamentoProcesso.Value = ByteAvanzamento
                            ' StatoEsecuzioneServizio is not declared in this method, so the last
                            ' status read outlives the call.
                            StatoEsecuzioneServizio = OggettoRemoto.LeggiStatoServizioAggiornamento()

                        Catch ex As Exception
                            ' The exception is swallowed without a message. The only trace is that
                            ' the status label and the settings controls are left as they were.
                            swErrorePercentualeEsecuzione = True
                        End Try

                        If Not swErrorePercentualeEsecuzione Then

                            'carica lo stato del servizio
                            Select Case StatoEsecuzioneServizio

                                ' The four outcomes other than SERVIZIO_IN_ESECUZIONE (completed,
                                ' completed with errors, waiting and interrupted) enable the same
                                ' controls by the same rules. They differ only in the status label
                                ' text and background: control colour for completed and waiting,
                                ' yellow for completed with errors, red for interrupted. A status
                                ' value that matches no Case leaves every control as it was.
                                Case LanleRixCon.MetodiRemoti.ReturnGestioneEsecuzioneServizio.SERVIZIO_COMPLETATO_CORRETTAMENTE

                                    LabelStatoServizio.Text = My.Resources.COMPLETATO_CORRETTAMENTE
                                    LabelStatoServizio.ForeColor = System.Drawing.Color.Black
                                    LabelStatoServizio.Font = New System.Drawing.Font(LabelStatoServizio.Font, System.Drawing.FontStyle.Bold)
                                    LabelStatoServizio.BackColor = System.Drawing.SystemColors.Control

                                    ButtonEseguiAggiornamentoCompleto.Enabled = True
                                    ButtonPianificaAggiornamentoCompleto.Enabled = True
                                    CheckBoxUploadFileXML.Enabled = True

                                    ' The NetBIOS/MAC choice is open only against a database older
                                    ' than 3.5.0. With VersioneDataBase = 3.4.9 both radio buttons
                                    ' are enabled; with 3.5.0 or 3.6.1 both are disabled. Version
                                    ' compares component by component, so 3.10.0 also counts as
                                    ' newer than 3.5.0.
                                    If VersioneDataBase < New Version(3, 5, 0) Then
                                        RadioButtonAggiornaNetBIOS.Enabled = True
                                        RadioButtonAggiornaMAC.Enabled = True
                                    Else
                                        RadioButtonAggiornaNetBIOS.Enabled = False
                                        RadioButtonAggiornaMAC.Enabled = False
                                    End If

                                    ' ImageComboOrganizzazioni and CheckBoxInserisciInCarico
                                    ' follow CheckBoxLimitaContestoOrganizzazione, and
                                    ' UpDownLimitePostazioneCarico needs both checkboxes ticked.
                                    ' Both ticked enables all three; only the organization limit
                                    ' ticked leaves the up-down disabled; the organization limit
                                    ' unticked disables all three, whatever
                                    ' CheckBoxInserisciInCarico holds.
                                    If CheckBoxLimitaContestoOrganizzazione.Checked = True Then
                                        ImageComboOrganizzazioni.Enabled = True
                                        CheckBoxInserisciInCarico.Enabled = True
                                        If CheckBoxInserisciInCarico.Checked = True Then
                                            UpDownLimitePostazioneCarico.Enabled = True
                                        Else
                                            UpDownLimitePostazioneCarico.Enabled = False
                                        End If
                                    Else
                                        ImageComboOrganizzazioni.Enabled = False
                                        CheckBoxInserisciInCarico.Enabled = False
                                        UpDownLimitePostazioneCarico.Enabled = False
                                    End If

                                    ' TextBoxDominioWorkGroup is usable only while its limit
                                    ' checkbox is ticked. This method reads the Checked states
                                    ' only at the moment of the call and does not react to later
                                    ' ticks.
                                    If CheckBoxLimitaContestoDominioWorkGroup.Checked = True Then
                                        TextBoxDominioWorkGroup.Enabled = True
                                    Else
                                        TextBoxDominioWorkGroup.Enabled = False
                                    End If

                                    CheckBoxLimitaContestoOrganizzazione.Enabled = True
                                    CheckBoxLimitaContestoDominioWorkGroup.Enabled = True

                                    ' Log level, log destinations and retention days are editable
                                    ' in every outcome except a running update.
                                    RadioButtonTipoLogCritici.Enabled = True
                                    RadioButtonTipoLogCriticiWarning.Enabled = True
                                    RadioButtonTipoLogCriticiWarningInfo.Enabled = True
                                    CheckBoxRegistraSQLServer.Enabled = True
                                    CheckBoxRegistraApplicationLog.Enabled = True
                                    UpDownGiorniCancellazioneLog.Enabled = True

                                    TextBoxPercorsoKixtart.Enabled = True
                                    ButtonSfogliaKixtart.Enabled = True
                                    ButtonAggiornaScript.Enabled = True
                                    CheckBoxGeneraScriptPerFloppy.Enabled = True
                                    ' The system-component option needs a registry version above
                                    ' 3.0.7: 3.0.6 or 3.0.7 disables it, while 3.0.8 or 3.1.0
                                    ' enables it. The version is fetched from the console each
                                    ' time this line runs. The call is outside any Try, so a
                                    ' remote failure here leaves the method with
                                    ' SwServizioInInterrogazione still True.
                                    If OggettoRemoto.LeggiVersioneTalleEldedexDaRegistry() <= New Version(3, 0, 7) Then
                                        CheckBoxCaricaAncheSystemComponent.Enabled = False
                                    Else
                                        CheckBoxCaricaAncheSystemComponent.Enabled = True
                                    End If

                                ' Same rules as the completed case. Only the label text and its
                                ' yellow background differ.
                                Case LanleRixCon.MetodiRemoti.ReturnGestioneEsecuzioneServizio.SERVIZIO_COMPLETATO_CON_ERRORI

                                    LabelStatoServizio.Text = My.Resources.COMPLETATO_CON_ERRORI
                                    LabelStatoServizio.ForeColor = System.Drawing.Color.Black
                                    LabelStatoServizio.Font = New System.Drawing.Font(LabelStatoServizio.Font, System.Drawing.FontStyle.Bold)
                                    LabelStatoServizio.BackColor = System.Drawing.Color.Yellow

                                    ButtonEseguiAggiornamentoCompleto.Enabled = True
                                    ButtonPianificaAggiornamentoCompleto.Enabled = True
                                    CheckBoxUploadFileXML.Enabled = True

                                    If VersioneDataBase < New Version(3, 5, 0) Then
                                        RadioButtonAggiornaNetBIOS.Enabled = True
                                        RadioButtonAggiornaMAC.Enabled = True
                                    Else
                                        RadioButtonAggiornaNetBIOS.Enabled = False
                                        RadioButtonAggiornaMAC.Enabled = False
                                    End If
                                    If CheckBoxLimitaContestoOrganizzazione.Checked = True Then
                                        ImageComboOrganizzazioni.Enabled = True
                                        CheckBoxInserisciInCarico.Enabled = True
                                        If CheckBoxInserisciInCarico.Checked = True Then
                                            UpDownLimitePostazioneCarico.Enabled = True
                                        Else
                                            UpDownLimitePostazioneCarico.Enabled = False
                                        End If
                                    Else
                                        ImageComboOrganizzazioni.Enabled = False
                                        CheckBoxInserisciInCarico.Enabled = False
                                        UpDownLimitePostazioneCarico.Enabled = False
                                    End If
                                    If CheckBoxLimitaContestoDominioWorkGroup.Checked = True Then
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

                                    TextBoxPercorsoKixtart.Enabled = True
                                    ButtonSfogliaKixtart.Enabled = True
                                    ButtonAggiornaScript.Enabled = True
                                    CheckBoxGeneraScriptPerFloppy.Enabled = True
                                    If OggettoRemoto.LeggiVersioneTalleEldedexDaRegistry() <= New Version(3, 0, 7) Then
                                        CheckBoxCaricaAncheSystemComponent.Enabled = False
                                    Else
                                        CheckBoxCaricaAncheSystemComponent.Enabled = True
                                    End If

                                ' Waiting for the next run gets the same enablement as a completed
                                ' one, with the plain control background.
                                Case LanleRixCon.MetodiRemoti.ReturnGestioneEsecuzioneServizio.SERVIZIO_IN_ATTESA

                                    LabelStatoServizio.Text = My.Resources.IN_ATTESA
                                    LabelStatoServizio.ForeColor = System.Drawing.Color.Black
                                    LabelStatoServizio.Font = New System.Drawing.Font(LabelStatoServizio.Font, System.Drawing.FontStyle.Bold)
                                    LabelStatoServizio.BackColor = System.Drawing.SystemColors.Control

                                    ButtonEseguiAggiornamentoCompleto.Enabled = True
                                    ButtonPianificaAggiornamentoCompleto.Enabled = True
                                    CheckBoxUploadFileXML.Enabled = True

                                    If VersioneDataBase < New Version(3, 5, 0) Then
                                        RadioButtonAggiornaNetBIOS.Enabled = True
                                        RadioButtonAggiornaMAC.Enabled = True
                                    Else
                                        RadioButtonAggiornaNetBIOS.Enabled = False
                                        RadioButtonAggiornaMAC.Enabled = False
                                    End If
                                    If CheckBoxLimitaContestoOrganizzazione.Checked = True Then
                                        ImageComboOrganizzazioni.Enabled = True
                                        CheckBoxInserisciInCarico.Enabled = True
                                        If CheckBoxInserisciInCarico.Checked = True Then
                                            UpDownLimitePostazioneCarico.Enabled = True
                                        Else
                                            UpDownLimitePostazioneCarico.Enabled = False
                                        End If
                                    Else
                                        ImageComboOrganizzazioni.Enabled = False
                                        CheckBoxInserisciInCarico.Enabled = False
                                        UpDownLimitePostazioneCarico.Enabled = False
                                    End If
                                    If CheckBoxLimitaContestoDominioWorkGroup.Checked = True Then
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

                                    TextBoxPercorsoKixtart.Enabled = True
                                    ButtonSfogliaKixtart.Enabled = True
                                    ButtonAggiornaScript.Enabled = True
                                    CheckBoxGeneraScriptPerFloppy.Enabled = True
                                    If OggettoRemoto.LeggiVersioneTalleEldedexDaRegistry() <= New Version(3, 0, 7) Then
                                        CheckBoxCaricaAncheSystemComponent.Enabled = False
                                    Else
                                        CheckBoxCaricaAncheSystemComponent.Enabled = True
                                    End If

                                ' While an update runs, nothing that changes its configuration or
                                ' starts another run is editable. The run and schedule buttons,
                                ' the upload checkbox, all context limits, the log settings and
                                ' the script controls are off, regardless of the checkbox states.
                                Case LanleRixCon.MetodiRemoti.ReturnGestioneEsecuzioneServizio.SERVIZIO_IN_ESECUZIONE

                                    LabelStatoServizio.Text = My.Resources.IN_ESECUZIONE
                                    LabelStatoServizio.ForeColor = System.Drawing.Color.Red
                                    LabelStatoServizio.Font = New System.Drawing.Font(LabelStatoServizio.Font, System.Drawing.FontStyle.Bold)
                                    LabelStatoServizio.BackColor = System.Drawing.SystemColors.Control

                                    ButtonEseguiAggiornamentoCompleto.Enabled = False
                                    ButtonPianificaAggiornamentoCompleto.Enabled = False
                                    CheckBoxUploadFileXML.Enabled = False

                                    ' The NetBIOS/MAC radio buttons are the exception: they keep
                                    ' the same database-version rule as in the other outcomes, so
                                    ' below 3.5.0 they stay enabled even during a run.
                                    If VersioneDataBase < New Version(3, 5, 0) Then
                                        RadioButtonAggiornaNetBIOS.Enabled = True
                                        RadioButtonAggiornaMAC.Enabled = True
                                    Else
                                        RadioButtonAggiornaNetBIOS.Enabled = False
                                        RadioButtonAggiornaMAC.Enabled = False
                                    End If

                                    ImageComboOrganizzazioni.Enabled = False
                                    TextBoxDominioWorkGroup.Enabled = False
                                    CheckBoxLimitaContestoOrganizzazione.Enabled = False
                                    CheckBoxInserisciInCarico.Enabled = False
                                    CheckBoxLimitaContestoDominioWorkGroup.Enabled = False
                                    UpDownLimitePostazioneCarico.Enabled = False

                                    RadioButtonTipoLogCritici.Enabled = False
                                    RadioButtonTipoLogCriticiWarning.Enabled = False
                                    RadioButtonTipoLogCriticiWarningInfo.Enabled = False
                                    CheckBoxRegistraSQLServer.Enabled = False
                                    CheckBoxRegistraApplicationLog.Enabled = False
                                    UpDownGiorniCancellazioneLog.Enabled = False

                                    TextBoxPercorsoKixtart.Enabled = False
                                    ButtonSfogliaKixtart.Enabled = False
                                    ButtonAggiornaScript.Enabled = False
                                    CheckBoxGeneraScriptPerFloppy.Enabled = False
                                    CheckBoxCaricaAncheSystemComponent.Enabled = False

                                ' An unexpected interruption reopens every control as a completed
                                ' run does, and marks the status label with a red background.
                                Case LanleRixCon.MetodiRemoti.ReturnGestioneEsecuzioneServizio.SERVIZIO_INTERROTTO_INASPETTATAMENTE

                                    LabelStatoServizio.Text = My.Resources.INTERROTTO_CON_ERRORI
                                    LabelStatoServizio.ForeColor = System.Drawing.Color.Black
                                    LabelStatoServizio.Font = New System.Drawing.Font(LabelStatoServizio.Font, System.Drawing.FontStyle.Bold)
                                    LabelStatoServizio.BackColor = System.Drawing.Color.Red

                                    ButtonEseguiAggiornamentoCompleto.Enabled = True
                                    ButtonPianificaAggiornamentoCompleto.Enabled = True
                                    CheckBoxUploadFileXML.Enabled = True

                                    If VersioneDataBase < New Version(3, 5, 0) Then
                                        RadioButtonAggiornaNetBIOS.Enabled = True
                                        RadioButtonAggiornaMAC.Enabled = True
                                    Else
                                        RadioButtonAggiornaNetBIOS.Enabled = False
                                        RadioButtonAggiornaMAC.Enabled = False
                                    End If

                                    If CheckBoxLimitaContestoOrganizzazione.Checked = True Then
                                        ImageComboOrganizzazioni.Enabled = True
                                        CheckBoxInserisciInCarico.Enabled = True
                                        If CheckBoxInserisciInCarico.Checked = True Then
                                            UpDownLimitePostazioneCarico.Enabled = True
                                        Else
                                            UpDownLimitePostazioneCarico.Enabled = False
                                        End If
                                    Else
                                        ImageComboOrganizzazioni.Enabled = False
                                        CheckBoxInserisciInCarico.Enabled = False
                                        UpDownLimitePostazioneCarico.Enabled = False
                                    End If

                                    If CheckBoxLimitaContestoDominioWorkGroup.Checked = True Then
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

                                    TextBoxPercorsoKixtart.Enabled = True
                                    ButtonSfogliaKixtart.Enabled = True
                                    ButtonAggiornaScript.Enabled = True
                                    CheckBoxGeneraScriptPerFloppy.Enabled = True
                                    If OggettoRemoto.LeggiVersioneTalleEldedexDaRegistry() <= New Version(3, 0, 7) Then
                                        CheckBoxCaricaAncheSystemComponent.Enabled = False
                                    Else
                                        CheckBoxCaricaAncheSystemComponent.Enabled = True
                                    End If
                            End Select

                        End If

                    Else

                        'non è possibile collegarsi con la console del servizio windows


                        LabelStatoConsole.Text = My.Resources.OFF_LINE
                        ' With the service running but the console silent, the connector label
                        ' stays green and the stop button stays enabled from the Running case,
                        ' while every settings control is disabled one by one.
                        ' LabelFileDatiCorrente, the progress bar and LabelStatoServizio keep
                        ' their last values.
                        SwConsoleOnLine = False

                        ButtonEseguiAggiornamentoCompleto.Enabled = False
                        ButtonPianificaAggiornamentoCompleto.Enabled = False
                        CheckBoxUploadFileXML.Enabled = False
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
                        CheckBoxRegistraApplicationLog.Enabled = False
                        UpDownGiorniCancellazioneLog.Enabled = False
                        TextBoxPercorsoKixtart.Enabled = False
                        ButtonSfogliaKixtart.Enabled = False
                        ButtonAggiornaScript.Enabled = False
                        CheckBoxGeneraScriptPerFloppy.Enabled = False
                        CheckBoxCaricaAncheSystemComponent.Enabled = False

                    End If 'test connessione console
                    '******************************************************************

            End Select
            ' Applied after every readable state, this overrides the Running case. A running
            ' service that reports CanStop False ends with the stop button disabled, even though
            ' the Running case enabled it.
            If Not ServiceControllerLanleRixCon.CanStop Then ButtonArresta.Enabled = False

        Else

            'inibisce i bottoni se non c'è il servizio o se non c'è connettività

            TimerTestConsole.Enabled = False

            ' Here the status could not be read. Unlike the per-state branches,
            ' ControlliDisattivaTutti is not called, and the start and stop buttons,
            ' LabelConnettore and LabelVersioneConnettore keep what they showed before. Nothing in
            ' this method turns the timer switched off just above back on.
            LabelStatoConsole.Text = My.Resources.OFF_LINE
            SwConsoleOnLine = False

            ButtonEseguiAggiornamentoCompleto.Enabled = False
            ButtonPianificaAggiornamentoCompleto.Enabled = False
            CheckBoxUploadFileXML.Enabled = False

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
            CheckBoxRegistraApplicationLog.Enabled = False
            UpDownGiorniCancellazioneLog.Enabled = False
            TextBoxPercorsoKixtart.Enabled = False
            ButtonSfogliaKixtart.Enabled = False
            ButtonAggiornaScript.Enabled = False
            CheckBoxGeneraScriptPerFloppy.Enabled = False
            CheckBoxCaricaAncheSystemComponent.Enabled = False

        End If


        ' Reached on every path that does not throw, after all labels and controls have been set.
        SwServizioInInterrogazione = False

    End Sub

End Class
