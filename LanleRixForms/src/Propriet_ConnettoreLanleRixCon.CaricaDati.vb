' Loads the settings of a remote connector service into a tabbed property control and lays the
' control out. CaricaDati stores the connection parameters in class fields and probes the
' LanleRixCon Windows service with a ServiceController. If the probe succeeds, it reads the
' connector's TCP port with a routine chosen by database version, calls InterrogaServizio, and
' then reads the connector's options through OggettoRemoto with calls chosen by connector version.
' When the options cannot be read, it uses the defaults from ImpostaConfigurazioneNonDisponibile,
' then copies the fields onto the controls. The Load handler sets colours, icons, tab order and
' page order, then starts a timer that calls InterrogaServizio again on each tick; Disposed stops
' that timer.
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports DormeNix.RemoteMethods
Imports System.ServiceProcess
Imports DormeNix.Metadata
Imports LanleRixCon.MetodiRemoti
Imports BrariDex.MetodiRemoti

Partial Public Class ProprietàConnettoreLanleRixCon
    Inherits UserControl

    ''' <summary>
    ''' Stores the connection parameters, checks the LanleRixCon service on the connector server,
    ''' then loads the connector settings into the controls. It falls back to defaults when the
    ''' console is offline.
    ''' </summary>
    Public Function CaricaDati(ServerSQL As String, DataBase As String, ConnTimeOut As Short, ServerConnettore As String, ServizioNT As String, LongDateTimeFormat As String) As Boolean
        ' One SP instance, built with the caller's timeout, serves both the database version read
        ' and, on 3.5.0 or later databases, GUID_LOGIXCON for the port read.
        Dim StoredProcedure As New SP(ConnTimeOut)
        Dim SwErrore As Boolean = False
        ' VersioneDataBase decides two things below: which port-reading routine runs, and whether
        ' the update-type radio buttons are locked to NetBIOS.
        VersioneDataBase = StoredProcedure.VersioneRidottaDatabase(ServerSQL, DataBase)
        NomeServerSQL = ServerSQL
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        NomeServerConnettore = ServerConnettore
        NomeServizioNT = ServizioNT
        FormatoDataOraLunga = LongDateTimeFormat
        ' The loading flag is raised before any control is touched; the Load handler lowers it
        ' again at its end.
        SwFinestraInCaricamento = True
        LabelNomeServer.Text = NomeServerConnettore
        ' MachineName and ServiceName must both be set before Refresh so that the Status read
        ' below queries the new machine. The service name is fixed here; the ServizioNT parameter
        ' is used only by the pre-3.5.0 port reader.
        ServiceControllerLanleRixCon.MachineName = NomeServerConnettore
        ServiceControllerLanleRixCon.ServiceName = "LanleRixCon"
        ServiceControllerLanleRixCon.Refresh()
        Try
            ' The value is never used. Reading Status only forces a query, which throws if the
            ' machine cannot be reached or has no LanleRixCon service. The catch then turns that
            ' into SwErrore, and nothing below is loaded.
            Dim StatoServizio As ServiceControllerStatus = ServiceControllerLanleRixCon.Status
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            SwErrore = True
        End Try
        ' These controls are reset on every call, so after a failed probe they show empty text and
        ' 1 rather than values from an earlier call.
        TextBoxDominioWorkGroup.Text = ""
        UpDownGiorniCancellazioneLog.Value = 1
        UpDownLimitePostazioneCarico.Value = 1
        TextBoxPercorsoKixtart.Text = ""
        ' After a failed probe nothing below runs and the method returns False.
        If Not SwErrore Then
            ' Version comparison is field by field: a 3.4.9 database uses the 250 reader with the
            ' NT service name, while 3.5.0 or later uses the 350 reader keyed by GUID_LOGIXCON.
            If VersioneDataBase < New Version(3, 5, 0) Then
                PortaTCP = ModuloFunzioni.LeggiConfigurazionePortaDelConnettore250(NomeServerSQL, NomeDataBase, ConnectionTimeOut, ServerConnettore, ServizioNT)
            Else
                PortaTCP = ModuloFunzioni.LeggiConfigurazionePortaDelConnettore350(StoredProcedure.GUID_LOGIXCON, NomeServerSQL, NomeDataBase, ConnectionTimeOut, ServerConnettore)
            End If
            ' The branch below depends on SwConsoleOnLine and OggettoRemoto as they stand after
            ' this call; the timer also calls it later.
            InterrogaServizio()
            If SwConsoleOnLine Then
                ' The service answered but no remote object is available. The same defaults as
                ' the offline branch below are applied.
                If OggettoRemoto Is Nothing Then
                    MsgBox(My.Resources.Server_non_trovato_o_console_del_servizio_non_disponibile, MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical, My.Resources.Attenzione)
                    SwConsoleOnLine = False
                    ImpostaConfigurazioneNonDisponibile()
                ElseIf ControllaCorrettoPuntamentoConnettore(ServerSQL, DataBase) Then
                    If OggettoRemoto.LeggiVersioneTalleEldedexDaRegistry() <= New Version(3, 0, 7) Then
                        OggettoRemoto.LeggiTipoAggiornamento(TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, SwGeneraScriptPerFloppy, SwUploadFileDatiXML)
                        CheckBoxCaricaAncheSystemComponent.Enabled = False
                        CheckBoxCaricaAncheSystemComponent.Checked = False
                    Else
                        OggettoRemoto.LeggiTipoAggiornamento308(TipoAggiornamento, SIDOrganizzazioneLimite, SwCreaMacchineNuoveInCarico, LimiteMacchineNuoveInCarico, DominioWorkGroupLimite, SwGeneraScriptPerFloppy, SwUploadFileDatiXML, SwCaricaAncheApplicazioniDiSistema)
                        CheckBoxCaricaAncheSystemComponent.Enabled = True
                        CheckBoxCaricaAncheSystemComponent.Checked = SwCaricaAncheApplicazioniDiSistema
                    End If
                    OggettoRemoto.LeggiTipoLogging(TipoLogging, GiorniCancellazioneLog)
                    OggettoRemoto.LeggiPercorsoKiXtart(PercorsoKiXtart)
                    ' The registry version is kept in VersioneConnettore; it chooses the
                    ' advanced-info call below and builds the version label at the end.
                    VersioneConnettore = OggettoRemoto.LeggiVersioneTalleEldedexDaRegistry()
                    ' Up to 2.5.17, only the connection timeout can be read. The async and sleep
                    ' timeouts are always set to their minimums, and a failed read also drops the
                    ' connection timeout to its minimum.
                    If VersioneConnettore <= New Version(2, 5, 17) Then
                        If OggettoRemoto.LeggiInformazioniAvanzate(ConnectionTimeOutConnettore) <> LanleRixCon.MetodiRemoti.ReturnGestioneInformazioniAvanzate.LETTURA_INFORMAZIONI_ESEGUITA Then
                            ConnectionTimeOutConnettore = CONNECTION_TIME_OUT_MINIMO
                        End If
                        AsyncQueryTimeOutConnettore = ASYNC_QUERY_TIME_OUT_MINIMO
                        SleepThreadTimeOutConnettore = SLEEP_THREAD_TIME_OUT_MINIMO
                    ElseIf OggettoRemoto.LeggiInformazioniAvanzate20(ConnectionTimeOutConnettore, AsyncQueryTimeOutConnettore, SleepThreadTimeOutConnettore) <> LanleRixCon.MetodiRemoti.ReturnGestioneInformazioniAvanzate.LETTURA_INFORMAZIONI_ESEGUITA Then
                        ' Newer connectors return all three timeouts in one call. Any result other
                        ' than LETTURA_INFORMAZIONI_ESEGUITA resets all three to their minimums,
                        ' discarding anything partly filled in.
                        ConnectionTimeOutConnettore = CONNECTION_TIME_OUT_MINIMO
                        AsyncQueryTimeOutConnettore = ASYNC_QUERY_TIME_OUT_MINIMO
                        SleepThreadTimeOutConnettore = SLEEP_THREAD_TIME_OUT_MINIMO
                    End If
                Else
                    ' The connector is bound to another server or database;
                    ' ControllaCorrettoPuntamentoConnettore has already shown the user which ones.
                    ImpostaConfigurazioneNonDisponibile()
                End If
            Else
                ImpostaConfigurazioneNonDisponibile()
            End If
            ' On databases older than 3.5.0, the reported update type picks a radio button, and an
            ' unlisted value leaves both as they were. From 3.5.0 on, NetBIOS is forced and both
            ' buttons are disabled, whatever the connector reported.
            If VersioneDataBase < New Version(3, 5, 0) Then
                Select Case TipoAggiornamento
                    Case LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS
                        RadioButtonAggiornaNetBIOS.Checked = True
                    Case LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_MAC_ADDRESS
                        RadioButtonAggiornaMAC.Checked = True
                End Select
            Else
                TipoAggiornamento = LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS
                RadioButtonAggiornaNetBIOS.Checked = True
                RadioButtonAggiornaNetBIOS.Enabled = False
                RadioButtonAggiornaMAC.Enabled = False
            End If
            ' Values below 1, for example 0 or -5, are shown as 1; larger values go to the control
            ' unchanged.
            If GiorniCancellazioneLog < 1 Then
                UpDownGiorniCancellazioneLog.Value = 1
            Else
                UpDownGiorniCancellazioneLog.Value = GiorniCancellazioneLog
            End If
            ' Each logging type sets one severity radio and two destination check boxes. SQL in
            ' the name checks CheckBoxRegistraSQLServer and SYSTEM checks
            ' CheckBoxRegistraApplicationLog. For example, TIPO_WARNING_CRITICAL_SQL gives the
            ' warning radio with SQL checked and Application unchecked. An unlisted value leaves
            ' all three controls unchanged.
            Select Case TipoLogging
                Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SQL_SYSTEM
                    RadioButtonTipoLogCritici.Checked = True
                    CheckBoxRegistraSQLServer.Checked = True
                    CheckBoxRegistraApplicationLog.Checked = True
                Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SYSTEM
                    RadioButtonTipoLogCritici.Checked = True
                    CheckBoxRegistraSQLServer.Checked = False
                    CheckBoxRegistraApplicationLog.Checked = True
                Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SQL
                    RadioButtonTipoLogCritici.Checked = True
                    CheckBoxRegistraSQLServer.Checked = True
                    CheckBoxRegistraApplicationLog.Checked = False
                Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_WARNING_CRITICAL_SQL_SYSTEM
                    RadioButtonTipoLogCriticiWarning.Checked = True
                    CheckBoxRegistraSQLServer.Checked = True
                    CheckBoxRegistraApplicationLog.Checked = True
                Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_WARNING_CRITICAL_SYSTEM
                    RadioButtonTipoLogCriticiWarning.Checked = True
                    CheckBoxRegistraSQLServer.Checked = False
                    CheckBoxRegistraApplicationLog.Checked = True
                Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_WARNING_CRITICAL_SQL
                    RadioButtonTipoLogCriticiWarning.Checked = True
                    CheckBoxRegistraSQLServer.Checked = True
                    CheckBoxRegistraApplicationLog.Checked = False
                Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_INFO_WARNING_CRITICAL_SQL_SYSTEM
                    RadioButtonTipoLogCriticiWarningInfo.Checked = True
                    CheckBoxRegistraSQLServer.Checked = True
                    CheckBoxRegistraApplicationLog.Checked = True
                Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_INFO_WARNING_CRITICAL_SYSTEM
                    RadioButtonTipoLogCriticiWarningInfo.Checked = True
                    CheckBoxRegistraSQLServer.Checked = False
                    CheckBoxRegistraApplicationLog.Checked = True
                Case LanleRixCon.MetodiRemoti.TipoLogging.TIPO_INFO_WARNING_CRITICAL_SQL
                    RadioButtonTipoLogCriticiWarningInfo.Checked = True
                    CheckBoxRegistraSQLServer.Checked = True
                    CheckBoxRegistraApplicationLog.Checked = False
            End Select
            TextBoxPercorsoKixtart.Text = PercorsoKiXtart
            CheckBoxGeneraScriptPerFloppy.Checked = SwGeneraScriptPerFloppy
            If VersioneConnettore.Major <> 0 Then
                If VersioneConnettore.Revision <= 0 Then
                    LabelVersioneConnettore.Text = My.Resources.LanleRix_Connector & " " & CStr(VersioneConnettore.Major) & "." & CStr(VersioneConnettore.Minor) & "." & CStr(VersioneConnettore.Build)
                Else
                    LabelVersioneConnettore.Text = My.Resources.LanleRix_Connector & " " & CStr(VersioneConnettore.Major) & "." & CStr(VersioneConnettore.Minor) & "." & CStr(VersioneConnettore.Build + 1) & " Beta " & CStr(VersioneConnettore.Revision)
                End If
            Else
                LabelVersioneConnettore.Text = My.Resources.NON_DISPONIBILE
            End If
        End If
        ' True only means the service status could be queried; the options may still be the
        ' defaults.
        Return Not SwErrore
    End Function

    ''' <summary>
    ''' The values shown when the connector's configuration cannot be read: the console is offline,
    ''' has no remote object, or the connector is bound to another server or database.
    ''' </summary>
    Private Sub ImpostaConfigurazioneNonDisponibile()
        ' These values drive the controls in CaricaDati: NetBIOS update, the critical-only radio
        ' with just the Application log box checked, 1 day of logs, an empty path and a
        ' not-available version label. ConnectionTimeOutConnettore is zeroed here, but the async
        ' and sleep timeouts keep their previous values.
        SIDOrganizzazioneLimite = ModuloFunzioni.GUID_NULLO
        DominioWorkGroupLimite = ""
        TipoAggiornamento = LanleRixCon.MetodiRemoti.TipoAggiornamento.AGGIORNA_NET_BIOS
        TipoLogging = LanleRixCon.MetodiRemoti.TipoLogging.TIPO_CRITICAL_SYSTEM
        GiorniCancellazioneLog = 1
        PercorsoKiXtart = ""
        VersioneConnettore = New Version(0, 0)
        SwGeneraScriptPerFloppy = False
        SwCaricaAncheApplicazioniDiSistema = False
        ConnectionTimeOutConnettore = 0
    End Sub

    ''' <summary>
    ''' Reads the server, database and port stored in the connector's key and compares server and
    ''' database after trimming and upper-casing, so " sql01 " matches "SQL01"; the port is not
    ''' compared. It returns False and warns on a mismatch or when the key cannot be read.
    ''' OggettoRemoto must not be Nothing; CaricaDati checks this before calling it.
    ''' </summary>
    Public Function ControllaCorrettoPuntamentoConnettore(NomeServerLanleRixConsole As String, NomeDataBaseLanleRixConsole As String) As Boolean
        Dim SwCorretto As Boolean = False
        Dim ServerConnettore As String = ""
        Dim DataBaseConnettore As String = ""
        Dim PortaTCPConnettore As Short = 0
        If OggettoRemoto.LeggiChiaveConnettorePerDisinstallazione(ServerConnettore, DataBaseConnettore, PortaTCPConnettore) Then
            ' Both names must match; on a mismatch the warning appends the server and database the
            ' connector actually uses.
            If UCase(Trim(NomeServerLanleRixConsole)) = UCase(Trim(ServerConnettore)) And UCase(Trim(NomeDataBaseLanleRixConsole)) = UCase(Trim(DataBaseConnettore)) Then
                SwCorretto = True
            Else
                SwCorretto = False
                MsgBox(My.Resources.Il_connettore_è_collegato_ad_un_server_o_un_database_differenti_rispetto_al_server_e_database_correnti_È_necessario_cambiare_la_sua_configurazione_se_si_desidera_farlo_funzionare_con_il_database_corrente & " (SERVER: " & ServerConnettore & " - DATABASE: " & DataBaseConnettore & ")", MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            End If
        Else
            MsgBox(My.Resources.Impossibile_determinare_il_server_e_il_database_a_cui_il_connettore_è_collegato_Il_connettore_potrebbe_non_essere_configurato_correttamente_e_quindi_potrebbe_non_funzionare_come_previsto, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        Return SwCorretto
    End Function

    ''' <summary>
    ''' Polls the service on each tick. DoEvents lets pending messages run first, and the tick is
    ''' skipped while SwServizioInInterrogazione is set, so queries do not overlap.
    ''' </summary>
    Private Sub TimerTestConsole_Tick(sender As Object, e As EventArgs) Handles TimerTestConsole.Tick
        Application.DoEvents()
        If Not SwServizioInInterrogazione Then
            InterrogaServizio()
        End If
    End Sub

    ''' <summary>
    ''' Stopping the timer keeps ticks from calling InterrogaServizio on a disposed control.
    ''' </summary>
    Private Sub ProprietàConnettoreLanleRixCon_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        TimerTestConsole.Stop()
    End Sub

    ''' <summary>
    ''' Sets system-colour backgrounds on the listed controls and takes icons from the warning image
    ''' list: index 2 for the critical boxes, 1 for warning and 0 for info.
    ''' </summary>
    Private Sub ProprietàConnettoreLanleRixCon_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim Indice As Integer
        Dim IconeAvviso As New Icone()
        GlobalizzaControlli()
        CheckBoxInserisciInCarico.BackColor = SystemColors.Control
        LabelLimitePostazioneCarico.BackColor = SystemColors.Control
        LabelGiorniDurataRighe.BackColor = SystemColors.Control
        CheckBoxUploadFileXML.BackColor = SystemColors.Control
        LabelFileDatiCorrente2.BackColor = SystemColors.Control
        LabelProgresso.BackColor = SystemColors.Control
        PictureBoxCritical1.Image = IconeAvviso.ImageListIconeAvviso.Images(2)
        PictureBoxCritical2.Image = IconeAvviso.ImageListIconeAvviso.Images(2)
        PictureBoxCritical3.Image = IconeAvviso.ImageListIconeAvviso.Images(2)
        PictureBoxWarning1.Image = IconeAvviso.ImageListIconeAvviso.Images(1)
        PictureBoxWarning2.Image = IconeAvviso.ImageListIconeAvviso.Images(1)
        PictureBoxInfo1.Image = IconeAvviso.ImageListIconeAvviso.Images(0)
        RadioButtonTipoLogCritici.BackColor = SystemColors.Control
        RadioButtonTipoLogCriticiWarning.BackColor = SystemColors.Control
        RadioButtonTipoLogCriticiWarningInfo.BackColor = SystemColors.Control
        CheckBoxRegistraSQLServer.BackColor = SystemColors.Control
        CheckBoxRegistraApplicationLog.BackColor = SystemColors.Control
        LabelAvvisoLog.BackColor = SystemColors.Control
        ' Tab order is numbered in the order listed, from TabControlOpzioni at 0 to
        ' CheckBoxGeneraScriptPerFloppy at 26. Inserting a control means renumbering everything
        ' after it.
        Indice = 0
        TabControlOpzioni.TabIndex = Indice
        Indice += 1
        ButtonAvvia.TabIndex = Indice
        Indice += 1
        ButtonArresta.TabIndex = Indice
        Indice += 1
        ButtonSospendi.TabIndex = Indice
        Indice += 1
        ButtonRiprendi.TabIndex = Indice
        Indice += 1
        ButtonEseguiAggiornamentoCompleto.TabIndex = Indice
        Indice += 1
        ButtonPianificaAggiornamentoCompleto.TabIndex = Indice
        Indice += 1
        CheckBoxUploadFileXML.TabIndex = Indice
        Indice += 1
        RadioButtonAggiornaNetBIOS.TabIndex = Indice
        Indice += 1
        RadioButtonAggiornaMAC.TabIndex = Indice
        Indice += 1
        CType(ImageComboOrganizzazioni, Control).TabIndex = Indice
        Indice += 1
        CheckBoxLimitaContestoOrganizzazione.TabIndex = Indice
        Indice += 1
        CheckBoxInserisciInCarico.TabIndex = Indice
        Indice += 1
        UpDownLimitePostazioneCarico.TabIndex = Indice
        Indice += 1
        TextBoxDominioWorkGroup.TabIndex = Indice
        Indice += 1
        CheckBoxLimitaContestoDominioWorkGroup.TabIndex = Indice
        Indice += 1
        RadioButtonTipoLogCritici.TabIndex = Indice
        Indice += 1
        RadioButtonTipoLogCriticiWarning.TabIndex = Indice
        Indice += 1
        RadioButtonTipoLogCriticiWarningInfo.TabIndex = Indice
        Indice += 1
        CheckBoxRegistraSQLServer.TabIndex = Indice
        Indice += 1
        CheckBoxRegistraApplicationLog.TabIndex = Indice
        Indice += 1
        UpDownGiorniCancellazioneLog.TabIndex = Indice
        Indice += 1
        TextBoxPercorsoKixtart.TabIndex = Indice
        Indice += 1
        ButtonSfogliaKixtart.TabIndex = Indice
        Indice += 1
        ButtonAggiornaScript.TabIndex = Indice
        Indice += 1
        CheckBoxCaricaAncheSystemComponent.TabIndex = Indice
        Indice += 1
        CheckBoxGeneraScriptPerFloppy.TabIndex = Indice
        ' Assigning pages by index fixes the tab order to general, schedule, update type, log,
        ' then the PercorsoKiXtart page. The collection must already hold five pages, or the
        ' indexer throws ArgumentOutOfRangeException.
        TabControlOpzioni.TabPages(0) = TabPageGenerale
        TabControlOpzioni.TabPages(1) = TabPagePianificazione
        TabControlOpzioni.TabPages(2) = TabPageTipoAggiornamento
        TabControlOpzioni.TabPages(3) = TabPageTipoLog
        TabControlOpzioni.TabPages(4) = TabPageKiXtart
        ' The timer is started only at run time, so the designer never queries the service.
        If Not Me.DesignMode Then
            TimerTestConsole.Start()
        End If
        ' Clears the loading flag that CaricaDati sets to True.
        SwFinestraInCaricamento = False
    End Sub
End Class
