' Loads a BrariDex connector's settings into this properties control and keeps the service state
' under watch. CaricaDati stores the SQL and connector server details in fields and probes the
' Windows service on the connector machine. If that probe works, it reads the TCP port and calls
' InterrogaServizio. When the remote object answers and points at the same database, it reads the
' update type, the logging settings and the timeouts; otherwise it uses fallback values. It then
' maps all of these onto radio buttons, checkboxes, spinners and the version label. The Load
' handler sets localized texts, icons, colours, tab order and tab page order, then starts a timer
' that repeats InterrogaServizio unless a query is still marked in progress.
' SwFinestraInCaricamento is set True at the start of CaricaDati and set False only at the end of
' the Load handler.
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports System.Data.SqlClient
Imports System.Xml.XPath

Imports Microsoft.Msagl.GraphViewerGdi

Imports BrariDex.MetodiRemoti
Imports DormeNix.RemoteMethods
Imports System.ServiceProcess

Partial Public Class ProprietàConnettoreBrariDex
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Returns False only when reading the service status throws; then nothing else is read, and
    ''' only the cleared text boxes and the spinners reset to 1 change. Failures further on, such as
    ''' an offline console or a connector bound to another database, still return True with fallback
    ''' values shown.
    ''' </summary>
    Public Function CaricaDati(ByVal ServerSQL As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal ServerConnettore As String, _
                               ByVal ServizioNT As String, ByVal LongDateTimeFormat As String) As Boolean

        ' SP1 supplies the database version and, for 3.5.0 and later, the GUID passed to the port
        ' reader; i only receives the service status.
        Dim SP1 As SP
        Dim ErroreDurantePrimoInterrogazione As Boolean
        Dim i As Integer

        ' The SP helper is built with the caller's connection timeout, so the version query it
        ' runs uses that limit.
        SP1 = New SP(ConnTimeOut)

        ErroreDurantePrimoInterrogazione = False

        'Carico le variabili con i dati del server che mi hanno passato
        VersioneDataBase = SP1.VersioneRidottaDatabase(ServerSQL, DataBase)

        ' The caller's values are kept in fields so they remain available after this call; the
        ' port readers below get the same values.
        NomeServerSQL = ServerSQL
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        NomeServerConnettore = ServerConnettore
        NomeServizioNT = ServizioNT
        FormatoDataOraLunga = LongDateTimeFormat

        ' Set here before any control is touched, and cleared at the end of the Load handler.
        SwFinestraInCaricamento = True

        LabelNomeServer.Text = NomeServerConnettore

        'Cerco di aprire il servizio
        ServiceControllerBrariDex.MachineName = NomeServerConnettore
        ' The service name is fixed and only the machine varies. Refresh drops any cached state so
        ' the Status read below queries the machine again.
        ServiceControllerBrariDex.ServiceName = "BrariDex"
        ServiceControllerBrariDex.Refresh()

        Try
            ' Reading Status queries the service control manager on the remote machine and throws
            ' when the machine or the service cannot be reached; the value itself is not used
            ' later.
            i = ServiceControllerBrariDex.Status
        Catch ex As Exception
            ' Setting the flag skips every remote read below and makes the function return False.
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ErroreDurantePrimoInterrogazione = True
        End Try

        ' These text boxes are cleared on every call, including when the status probe fails.
        TextBoxDominioWorkGroup.Text = ""
        TextBoxRALBETOServer.Text = ""
        TextBoxRALBETOCodiceSito.Text = ""
        TextBoxRALBETOVersioneStringa.Text = ""

        ' Both spinners start at 1; only the log-days spinner is overwritten further down, from
        ' GiorniCancellazioneLog.
        UpDownGiorniCancellazioneLog.Value = 1

        UpDownLimitePostazioneCarico.Value = 1

        ' Everything below depends on the service status having been read without an exception.
        If ErroreDurantePrimoInterrogazione = False Then
            ' The database version picks how the TCP port is read. Below 3.5.0 the older reader is
            ' used, which takes the NT service name. From 3.5.0 on, the reader is keyed by the
            ' BrariDex GUID from SP1.
            If VersioneDataBase < New Version("3.5.0") Then
                'LanleRix 2.5.x
                PortaTCP = LeggiConfigurazionePortaDelConnettore250(NomeServerSQL, NomeDataBase, ConnectionTimeOut, ServerConnettore, _
                                                                 ServizioNT)
            Else
                'LanleRix 3.5.x e superiori
                PortaTCP = LeggiConfigurazionePortaDelConnettore350(SP1.GUID_BRARIDEX, NomeServerSQL, NomeDataBase, ConnectionTimeOut, _
                                                                 ServerConnettore)
            End If


            ' InterrogaServizio runs before SwConsoleOnLine and OggettoRemoto are read just below.
            InterrogaServizio()

            ' When the console answers but the remote object is missing, it is treated as offline
            ' and gets the same defaults as the Else branch further down.
            If SwConsoleOnLine = True Then
                ' The OK/Cancel result of this message box is not read; both choices lead to the
                ' fallback values.
                If OggettoRemoto Is Nothing Then
                    MsgBox(My.Resources.Server_non_trovato_o_console_del_servizio_non_disponibile, vbOKCancel + vbCritical, My.Resources.Attenzione)
                    SwConsoleOnLine = False

                    ImpostaConfigurazioneNonDisponibile()
                Else
                    'Il servizio è raggiungibile in rete attraverso la console
                    If ControllaCorrettoPuntamentoConnettore(ServerSQL, DataBase) = True Then
                        'Il connettore è configurato per utilizzare quel database specifico
                        'Quindi la console può essere in contatto con quel servizio
                        'Leggo quindi la configurazione corrente del servizio

                        'Leggo il tipo di aggiornamento
                        OggettoRemoto.LeggiTipoAggiornamento(TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, _
                                                             DominioWorkGroupLimite) 'OK

                        'Leggo il livello di Logging del servizio
                        OggettoRemoto.LeggiTipoLogging(TipoLogging, GiorniCancellazioneLog) 'OK

                        'Leggo la versione del connettore
                        VersioneConnettore = OggettoRemoto.VersioneConnettore()

                        If VersioneConnettore <= New Version("2.5.13") Then
                            'Leggo il ConnectionTimeOut
                            Select Case OggettoRemoto.LeggiInformazioniAvanzate(ConnectionTimeOutConnettore)
                                ' On success no further step is needed; any other result puts the
                                ' connection timeout back to the minimum.
                                Case ReturnGestioneInformazioniAvanzate.LETTURA_INFORMAZIONI_ESEGUITA
                                Case Else
                                    ConnectionTimeOutConnettore = CONNECTION_TIME_OUT_MINIMO
                            End Select

                            ' The older call has no asynchronous query or sleep values, so on this
                            ' path both are always set to their minimums.
                            AsyncQueryTimeOutConnettore = ASYNC_QUERY_TIME_OUT_MINIMO

                            SleepThreadTimeOutConnettore = SLEEP_THREAD_TIME_OUT_MINIMO
                        Else
                            ' The newer call fills all three timeouts; if it fails, all three fall
                            ' back to their minimums together.
                            Select Case OggettoRemoto.LeggiInformazioniAvanzate20(ConnectionTimeOutConnettore, AsyncQueryTimeOutConnettore, SleepThreadTimeOutConnettore)
                                Case ReturnGestioneInformazioniAvanzate.LETTURA_INFORMAZIONI_ESEGUITA
                                Case Else
                                    'Problemi durante la lettura delle informazioni avanzate
                                    'Uso valori di Default
                                    ConnectionTimeOutConnettore = CONNECTION_TIME_OUT_MINIMO
                                    AsyncQueryTimeOutConnettore = ASYNC_QUERY_TIME_OUT_MINIMO
                                    SleepThreadTimeOutConnettore = SLEEP_THREAD_TIME_OUT_MINIMO
                            End Select
                        End If
                    Else
                        ' A connector bound to another server or database gets the same fallback
                        ' values as an unreachable console; ControllaCorrettoPuntamentoConnettore
                        ' has already shown the mismatch.
                        ImpostaConfigurazioneNonDisponibile()
                    End If
                End If

            Else
                ' These defaults apply when the service console is offline.
                ImpostaConfigurazioneNonDisponibile()
            End If

            ' This uses the same 3.5.0 threshold as the port read. Below it, 0 selects NetBIOS and
            ' 1 selects MAC, and any other value leaves both radio buttons as they were. From
            ' 3.5.0 on, the type is forced to 0 and both choices are locked, whatever the
            ' connector reported.
            If VersioneDataBase < New Version("3.5.0") Then
                'LanleRix versione 2.5.x
                Select Case TipoAggiornamento 'OK

                    Case 0
                        RadioButtonAggiornaNetBIOS.Checked = True

                    Case 1
                        RadioButtonAggiornaMAC.Checked = True

                End Select
            Else
                'LanleRix 3.5.x e superiori
                TipoAggiornamento = 0
                RadioButtonAggiornaNetBIOS.Checked = True

                RadioButtonAggiornaNetBIOS.Enabled = False
                RadioButtonAggiornaMAC.Enabled = False
            End If

            ' Values below 1 show as 1; for example, 0 or -3 read from the connector both appear
            ' as 1 day.
            If GiorniCancellazioneLog < 1 Then
                UpDownGiorniCancellazioneLog.Value = 1
            Else
                UpDownGiorniCancellazioneLog.Value = GiorniCancellazioneLog 'OK
            End If

            ' The first part of each name picks the level radio button: CRITICAL, WARNING_CRITICAL
            ' or INFO_WARNING_CRITICAL. The last part picks the targets: SYSTEM checks only the
            ' application log, SQL checks only SQL Server, and SQL_SYSTEM checks both. A value
            ' outside these nine cases leaves all five controls unchanged.
            Select Case TipoLogging
                Case TipoLogging.TIPO_CRITICAL_SYSTEM
                    RadioButtonTipoLogCritici.Checked = True
                    CheckBoxRegistraSQLServer.Checked = False     'OK
                    CheckBoxRegistraApplicationLog.Checked = True 'OK

                Case TipoLogging.TIPO_CRITICAL_SQL
                    RadioButtonTipoLogCritici.Checked = True
                    CheckBoxRegistraSQLServer.Checked = True      'OK
                    CheckBoxRegistraApplicationLog.Checked = False 'OK

                Case TipoLogging.TIPO_CRITICAL_SQL_SYSTEM
                    RadioButtonTipoLogCritici.Checked = True
                    CheckBoxRegistraSQLServer.Checked = True      'OK
                    CheckBoxRegistraApplicationLog.Checked = True 'OK

                Case TipoLogging.TIPO_WARNING_CRITICAL_SYSTEM
                    RadioButtonTipoLogCriticiWarning.Checked = True
                    CheckBoxRegistraSQLServer.Checked = False      'OK
                    CheckBoxRegistraApplicationLog.Checked = True 'OK

                Case TipoLogging.TIPO_WARNING_CRITICAL_SQL
                    RadioButtonTipoLogCriticiWarning.Checked = True
                    CheckBoxRegistraSQLServer.Checked = True       'OK
                    CheckBoxRegistraApplicationLog.Checked = False 'OK

                Case TipoLogging.TIPO_WARNING_CRITICAL_SQL_SYSTEM
                    RadioButtonTipoLogCriticiWarning.Checked = True
                    CheckBoxRegistraSQLServer.Checked = True       'OK
                    CheckBoxRegistraApplicationLog.Checked = True  'OK

                Case TipoLogging.TIPO_INFO_WARNING_CRITICAL_SYSTEM
                    RadioButtonTipoLogCriticiWarningInfo.Checked = True
                    CheckBoxRegistraSQLServer.Checked = False      'OK
                    CheckBoxRegistraApplicationLog.Checked = True 'OK

                Case TipoLogging.TIPO_INFO_WARNING_CRITICAL_SQL
                    RadioButtonTipoLogCriticiWarningInfo.Checked = True
                    CheckBoxRegistraSQLServer.Checked = True      'OK
                    CheckBoxRegistraApplicationLog.Checked = False 'OK

                Case TipoLogging.TIPO_INFO_WARNING_CRITICAL_SQL_SYSTEM
                    RadioButtonTipoLogCriticiWarningInfo.Checked = True
                    CheckBoxRegistraSQLServer.Checked = True      'OK
                    CheckBoxRegistraApplicationLog.Checked = True  'OK
            End Select

            'Mostro il numero di versione del connettore 
            If VersioneConnettore.Major <> 0 Then
                If VersioneConnettore.Revision <= 0 Then
                    'Versione normale
                    LabelVersioneConnettore.Text = My.Resources.LanleRix_Connector_per_Microsoft_SCCM & " " & VersioneConnettore.Major & _
                                                   "." & VersioneConnettore.Minor & "." & VersioneConnettore.Build
                Else
                    'Build Speciale
                    LabelVersioneConnettore.Text = My.Resources.LanleRix_Connector_per_Microsoft_SCCM & " " & VersioneConnettore.Major & _
                                                   "." & VersioneConnettore.Minor & "." & VersioneConnettore.Build + 1 & " Beta " & _
                                                   VersioneConnettore.Revision
                End If
            Else
                ' Major 0 comes from the 0.0 version set by ImpostaConfigurazioneNonDisponibile,
                ' so every fallback path ends with this label.
                LabelVersioneConnettore.Text = My.Resources.NON_DISPONIBILE
            End If
        End If

        CaricaDati = Not ErroreDurantePrimoInterrogazione

    End Function

    ''' <summary>
    ''' The values shown when the connector's configuration cannot be read: no organisation limit,
    ''' no domain limit, update type 0, errors-only logging and 1 day of retention. A 0.0
    ''' connector version makes the version label show "not available".
    ''' </summary>
    Private Sub ImpostaConfigurazioneNonDisponibile()
        SIDOrganizzazioneLimite = GUID_NULLO

        DominioWorkGroupLimite = ""

        TipoAggiornamento = 0

        TipoLogging = TipoLogging.TIPO_CRITICAL_SYSTEM

        GiorniCancellazioneLog = 1

        VersioneConnettore = New Version(0, 0)

        ' The fallback sets the connection timeout to 0, not to the CONNECTION_TIME_OUT_MINIMO
        ' used when the advanced read fails. The asynchronous query and sleep timeouts keep
        ' whatever they held before.
        ConnectionTimeOutConnettore = 0
    End Sub

    ''' <summary>
    ''' Asks the remote connector which server and database it is bound to and compares them with
    ''' the given pair, ignoring case and surrounding spaces. For example, " srv01 " matches
    ''' "SRV01". It returns True only when both match. It calls OggettoRemoto directly, so callers
    ''' must first make sure it is not Nothing, as CaricaDati does. The port that is read back is
    ''' not used.
    ''' </summary>
    Public Function ControllaCorrettoPuntamentoConnettore(ByVal NomeServerLanleRixConsole As String, ByVal NomeDataBaseLanleRixConsole As String) As Boolean
        Dim ServerCollegatoAllaConsole As String
        Dim DataBaseCollegatoAllaConsole As String
        Dim Porta As Short

        ControllaCorrettoPuntamentoConnettore = False

        ' These start empty and at 0 before they are handed to the remote read, so a failed read
        ' leaves known values.
        ServerCollegatoAllaConsole = ""
        DataBaseCollegatoAllaConsole = ""

        Porta = 0
        If OggettoRemoto.LeggiChiaveConnettorePerDisinstallazione(ServerCollegatoAllaConsole, DataBaseCollegatoAllaConsole, Porta) = True Then

            If UCase(Trim(NomeServerLanleRixConsole)) = UCase(Trim(ServerCollegatoAllaConsole)) And _
               UCase(Trim(NomeDataBaseLanleRixConsole)) = UCase(Trim(DataBaseCollegatoAllaConsole)) Then
                ControllaCorrettoPuntamentoConnettore = True
            Else
                ControllaCorrettoPuntamentoConnettore = False
                ' The message includes the server and database the connector is actually bound to,
                ' so the user can see what differs.
                MsgBox(My.Resources.Il_connettore_è_collegato_ad_un_server_o_un_database_differenti_rispetto_al_server_e_database_correnti_È_necessario_cambiare_la_sua_configurazione_se_si_desidera_farlo_funzionare_con_il_database_corrente & " (SERVER: " & ServerCollegatoAllaConsole & " - DATABASE: " & DataBaseCollegatoAllaConsole & ")", vbExclamation, My.Resources.Attenzione)
            End If

        Else
            ' When the binding cannot be read, the result stays False, and the caller treats this
            ' the same as a mismatch.
            MsgBox(My.Resources.Impossibile_determinare_il_server_e_il_database_a_cui_il_connettore_è_collegato_Il_connettore_potrebbe_non_essere_configurato_correttamente_e_quindi_potrebbe_non_funzionare_come_previsto, vbCritical, My.Resources.Attenzione)
        End If

    End Function

    ''' <summary>
    ''' Polls the service on each timer interval. DoEvents first processes pending window messages.
    ''' While SwServizioInInterrogazione is True the tick does nothing and waits for the next
    ''' interval, so a new query does not start on top of one that is marked in progress.
    ''' </summary>
    Private Sub TimerTestConsole_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerTestConsole.Tick


        Application.DoEvents()

        If SwServizioInInterrogazione = True Then
            Exit Sub
        Else
            InterrogaServizio()
        End If
    End Sub

    ''' <summary>
    ''' Stopping the timer on dispose prevents further ticks from calling InterrogaServizio on a
    ''' disposed control.
    ''' </summary>
    Private Sub ProprietàConnettoreBrariDex_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        TimerTestConsole.Stop()
    End Sub

    Private Sub ProprietàConnettoreBrariDex_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ControlInt As Integer
        Dim IconaHardware As Icone

        ' The Icone instance is created only to take its warning image list: index 2 goes to the
        ' three critical boxes, 1 to the two warning boxes and 0 to the info box.
        IconaHardware = New Icone

        ' Texts are localized first, before colours and tab order are set.
        GlobalizzaControlli()

        ' These labels, checkboxes and radio buttons get the system control colour.
        CheckBoxInserisciInCarico.BackColor = SystemColors.Control
        LabelLimitePostazioneCarico.BackColor = SystemColors.Control
        LabelGiorniDurataRighe.BackColor = SystemColors.Control
        LabelAggiornamentoCompleto.BackColor = SystemColors.Control
        LabelAggiornamentoIncrementale.BackColor = SystemColors.Control
        LabelProgresso.BackColor = SystemColors.Control

        PictureBoxCritical1.Image = IconaHardware.ImageListIconeAvviso.Images(2)
        PictureBoxCritical2.Image = IconaHardware.ImageListIconeAvviso.Images(2)
        PictureBoxCritical3.Image = IconaHardware.ImageListIconeAvviso.Images(2)

        PictureBoxWarning1.Image = IconaHardware.ImageListIconeAvviso.Images(1)
        PictureBoxWarning2.Image = IconaHardware.ImageListIconeAvviso.Images(1)

        PictureBoxInfo1.Image = IconaHardware.ImageListIconeAvviso.Images(0)

        RadioButtonTipoLogCritici.BackColor = SystemColors.Control
        RadioButtonTipoLogCriticiWarning.BackColor = SystemColors.Control
        RadioButtonTipoLogCriticiWarningInfo.BackColor = SystemColors.Control

        CheckBoxRegistraSQLServer.BackColor = SystemColors.Control
        CheckBoxRegistraApplicationLog.BackColor = SystemColors.Control

        LabelAvvisoLog.BackColor = SystemColors.Control

        LabelRALBETOServer.BackColor = SystemColors.Control
        LabelRALBETOSito.BackColor = SystemColors.Control
        LabelRALBETOVersione.BackColor = SystemColors.Control

        ' The same three text boxes are cleared again by CaricaDati on each load of data.
        TextBoxRALBETOServer.Text = ""
        TextBoxRALBETOCodiceSito.Text = ""
        TextBoxRALBETOVersioneStringa.Text = ""

        ' The counter gives the controls below consecutive TabIndex values from 0 to 25 in the
        ' order written, so moving or inserting a control here changes the keyboard order.
        ' TabIndex only orders controls within the same container, so controls on different tab
        ' pages are ordered only among themselves.
        ControlInt = 0

        TabControlOpzioni.TabIndex = ControlInt

        ControlInt += 1
        ButtonAvvia.TabIndex = ControlInt

        ControlInt += 1
        ButtonArresta.TabIndex = ControlInt

        ControlInt += 1
        ButtonSospendi.TabIndex = ControlInt

        ControlInt += 1
        ButtonRiprendi.TabIndex = ControlInt

        ControlInt += 1
        ButtonEseguiAggiornamentoCompleto.TabIndex = ControlInt

        ControlInt += 1
        ButtonEseguiAggiornamentoIncrementale.TabIndex = ControlInt

        ControlInt += 1
        ButtonPianificaAggiornamentoCompleto.TabIndex = ControlInt

        ControlInt += 1
        ButtonPianificaAggiornamentoIncrementale.TabIndex = ControlInt

        ControlInt += 1
        RadioButtonAggiornaNetBIOS.TabIndex = ControlInt

        ControlInt += 1
        RadioButtonAggiornaMAC.TabIndex = ControlInt

        ControlInt += 1
        ImageComboOrganizzazioni.TabIndex = ControlInt

        ControlInt += 1
        CheckBoxLimitaContestoOrganizzazione.TabIndex = ControlInt

        ControlInt += 1
        CheckBoxInserisciInCarico.TabIndex = ControlInt

        ControlInt += 1
        UpDownLimitePostazioneCarico.TabIndex = ControlInt

        ControlInt += 1
        TextBoxDominioWorkGroup.TabIndex = ControlInt

        ControlInt += 1
        CheckBoxLimitaContestoDominioWorkGroup.TabIndex = ControlInt

        ControlInt += 1
        RadioButtonTipoLogCritici.TabIndex = ControlInt

        ControlInt += 1
        RadioButtonTipoLogCriticiWarning.TabIndex = ControlInt

        ControlInt += 1
        RadioButtonTipoLogCriticiWarningInfo.TabIndex = ControlInt

        ControlInt += 1
        CheckBoxRegistraSQLServer.TabIndex = ControlInt

        ControlInt += 1
        CheckBoxRegistraApplicationLog.TabIndex = ControlInt

        ControlInt += 1
        UpDownGiorniCancellazioneLog.TabIndex = ControlInt

        ControlInt += 1
        TextBoxRALBETOServer.TabIndex = ControlInt

        ControlInt += 1
        TextBoxRALBETOCodiceSito.TabIndex = ControlInt

        ControlInt += 1
        TextBoxRALBETOVersioneStringa.TabIndex = ControlInt


        ' Writing the pages back by index fixes their display order as Generale, Pianificazione,
        ' TipoAggiornamento, TipoLog, RALBETO. The tab control must already hold at least five
        ' pages, or the indexer throws.
        TabControlOpzioni.TabPages(0) = TabPageGenerale
        TabControlOpzioni.TabPages(1) = TabPagePianificazione
        TabControlOpzioni.TabPages(2) = TabPageTipoAggiornamento
        TabControlOpzioni.TabPages(3) = TabPageTipoLog
        TabControlOpzioni.TabPages(4) = TabPageRALBETO

        'Abilito il timer di controllo
        If DesignMode = False Then
            ' In the designer DesignMode is True, so the timer does not start and no remote
            ' polling happens while the control is being edited.
            TimerTestConsole.Start()
        End If

        ' Clears the flag that CaricaDati sets at its start.
        SwFinestraInCaricamento = False

    End Sub

    ''' <summary>
    ''' Copies display texts from the resources onto the tabs, group boxes, buttons, labels and
    ''' options. It is public, so callers can run it again to refresh the texts; the Load handler
    ''' calls it first.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        'Tabs
        TabPagePianificazione.Text = My.Resources.Pianificazione
        TabPageTipoLog.Text = My.Resources.Tipo_log
        TabPageTipoAggiornamento.Text = My.Resources.Tipo_aggiornamento
        TabPageGenerale.Text = My.Resources.Generale
        ' This tab title is a fixed literal and is not taken from the resources.
        TabPageRALBETO.Text = "SCCM"

        'Pianificazione
        GroupBoxAggiornamento.Text = My.Resources.Pianificazione
        LabelAggiornamentoCompleto.Text = My.Resources.Completo
        ButtonEseguiAggiornamentoCompleto.Text = My.Resources.Esegui_ora
        ButtonPianificaAggiornamentoCompleto.Text = My.Resources.Pianifica
        LabelAggiornamentoIncrementale.Text = My.Resources.Incrementale
        ButtonEseguiAggiornamentoIncrementale.Text = My.Resources.Esegui_ora
        ButtonPianificaAggiornamentoIncrementale.Text = My.Resources.Pianifica
        LabelProgresso.Text = My.Resources.Progresso
        GroupBoxUltimaEsecuzioneProcesso.Text = My.Resources.Ultima_esecuzione

        'Tipo log
        RadioButtonTipoLogCritici.Text = My.Resources.Registra_solo_gli_eventi_critici & " (*)"
        ' The "(*)" suffix on this option and the one above ties them to the footnote set in
        ' LabelAvvisoLog below; the all-events option has no mark.
        RadioButtonTipoLogCriticiWarning.Text = My.Resources.Registra_eventi_critici_ed_allarmi & " (*)"
        RadioButtonTipoLogCriticiWarningInfo.Text = My.Resources.Registra_tutti_gli_eventi

        CheckBoxRegistraSQLServer.Text = My.Resources.Registra_su_SQL_Server
        CheckBoxRegistraApplicationLog.Text = My.Resources.Registra_su_Application_Log_del_server_su_cui_è_installato_il_connettore

        LabelAvvisoLog.Text = "(*) " & My.Resources.Alcuni_importanti_eventi_di_livello_inferiore_saranno_visualizzati_comunque

        ' This label describes the log retention in days that CaricaDati shows in
        ' UpDownGiorniCancellazioneLog, where values below 1 are shown as 1.
        LabelGiorniDurataRighe.Text = My.Resources.Giorni_di_durata_delle_registrazioni_nel_log_del_connettore_1_giorno_minimo

        'Tipo aggiornamento
        RadioButtonAggiornaNetBIOS.Text = My.Resources.Aggiorna_per_Dominio_Nome_NetBIOS
        RadioButtonAggiornaMAC.Text = My.Resources.Aggiorna_per_MAC_Address

        'Generale
        CheckBoxLimitaContestoOrganizzazione.Text = My.Resources.Limita_il_contesto_di_aggiornamento_ad_una_sola_organizzazione
        CheckBoxInserisciInCarico.Text = My.Resources.Inserisci_gli_oggetti_nuovi_nella_postazione_di_Carico
        ' This label goes with UpDownLimitePostazioneCarico, which CaricaDati only resets to 1.
        LabelLimitePostazioneCarico.Text = My.Resources.Numero_limite_di_oggetti_nella_postazione_di_carico_0___nessun_limite
        CheckBoxLimitaContestoDominioWorkGroup.Text = My.Resources.Limita_il_contesto_di_aggiornamento_ad_un_solo_dominio_o_workgroup

        'Comandi
        ButtonAvvia.Text = My.Resources.Avvia
        ButtonArresta.Text = My.Resources.Arresta
        ButtonSospendi.Text = My.Resources.Sospendi
        ButtonRiprendi.Text = My.Resources.Riprendi

        ' This label holds only the leading text about the console state; the state itself is not
        ' set in this method.
        LabelStatoConsole2.Text = My.Resources.La_console_del_servizio_è

        LabelRALBETOServer.Text = My.Resources.Server
        LabelRALBETOSito.Text = My.Resources.Sito
        LabelRALBETOVersione.Text = My.Resources.Versione


    End Sub

End Class
