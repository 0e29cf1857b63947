' Loads a connector's settings into this options control and keeps its view of the connector's
' Windows service current. CaricaDati stores its arguments in the _internal fields that the other
' methods read, so it must run first. It then checks the service through
' ServiceControllerDormeNix, reads the TCP port and queries the service. When the console is
' online, a remote connector exists and it points at the console's server and database, CaricaDati
' calls CaricaDatiIniziali. CaricaDatiIniziali fills the log, scheduling, organization and
' last-run controls from ConnettoreRemoto_internal and gates the controls on administrator rights.
' Each TimerTestConsole tick queries the service again.
Imports System.Windows.Forms
Imports System.ServiceProcess
Imports DormeNix.Metadata
Imports DormeNix.RemoteMethods
Imports LanleRix.StoredProcedures
Imports Microsoft.Win32
Imports TSRegistry
Imports LanleRix.Security.Cryptography
Partial Public Class ProprietàConnettoreLanleRixOpen
    Inherits System.Windows.Forms.UserControl

#Region " Dichiarazioni "

    '-- Eventi

    '-- Controlli

#End Region

#Region " Metodi Pubblici "

    ''' <summary>
    ''' Returns False only when reading the service status throws or the connector points at another
    ''' server or database. An offline console or a missing remote connector still returns True. For
    ''' example, a reachable service whose console is offline skips all remote loading and returns
    ''' True with empty controls.
    ''' </summary>
    Public Function CaricaDati(ByVal GUIDConnettore As Guid, ByVal ServerLanleRix As String, ByVal DataBaseLanleRix As String, ByVal ConnectionTimeOut As Short, ByVal NomeServerConnettore As String, ByVal NomeServizioNT As String, ByVal LongDateTimeFormat As String) As Boolean
        ' The timeout-bound SP instance is used only to read the reduced database version below.
        Dim Sp As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        Dim SwErroreSulCaricamento As Boolean = False

        ' These fields are the shared state that CaricaDatiIniziali and
        ' ControllaCorrettoPuntamentoConnettore read later, including the long date format used
        ' for the last-run label.
        GUIDConnettore_internal = GUIDConnettore
        VersioneDatabase_internal = Sp.VersioneRidottaDatabase(ServerLanleRix, DataBaseLanleRix)
        NomeServerLanleRix_internal = ServerLanleRix
        NomeDatabaseLanleRix_internal = DataBaseLanleRix
        ConnectionTimeOut_internal = ConnectionTimeOut
        NomeServerConnettore_internal = NomeServerConnettore
        NomeServizioNT_internal = NomeServizioNT
        FormatoDataOraLunga_internal = LongDateTimeFormat

        ' Raised before the controls are reset below. CaricaDatiIniziali clears it only when its
        ' first full load ends.
        SwFinestraInCaricamento = True

        LabelNomeServer.Text = NomeServerConnettore_internal

        'Inizializzo il ServiceController
        ServiceControllerDormeNix.MachineName = NomeServerConnettore_internal
        ' Machine and service name must both be set before Refresh, so the status read below
        ' queries the right service on the right host.
        ServiceControllerDormeNix.ServiceName = NomeServizioNT_internal
        ServiceControllerDormeNix.Refresh()
        ' Reading Status throws when the named service cannot be found or the machine cannot be
        ' reached. That exception, not the empty If, is what flags the load as failed.
        Try
            'Verifico che il servizio sia installato
            If ServiceControllerDormeNix.Status = Nothing Then
            End If
        Catch Ex As Exception
            MsgBox(Ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            SwErroreSulCaricamento = True
        End Try

        'Pulisco gli eventuali dati residui dal passato
        TextBoxDominioWorkGroup.Text = ""
        ' The up-downs are reset on every call because CaricaDatiIniziali overwrites them only on
        ' its first load.
        UpDownGiorniCancellazioneLog.Value = 1
        UpDownLimiteOggettiCaricoEIngresso.Value = 1
        UpDownMinutiCancellazioneListaDiApprovazione.Value = 1

        If SwErroreSulCaricamento = False Then
            ' Runs only when the service status could be read. Otherwise port, query and remote
            ' loading are all skipped.
            PortaTCP_internal = LeggiConfigurazionePortaDelConnettore350(GUIDConnettore_internal, NomeServerLanleRix_internal, NomeDatabaseLanleRix_internal, ConnectionTimeOut_internal, NomeServerConnettore_internal)

            ' The port label shows whatever value the read returned, converted with CStr.
            LabelPortaTCP.Text = CStr(PortaTCP_internal)

            'Interrogo il servizio ed eventualmente carico i dati
            InterrogaServizio()

            ' CaricaDati reads SwConsoleOnLine_internal and ConnettoreRemoto_internal right after
            ' InterrogaServizio, so their values at this point decide which branch runs.
            If SwConsoleOnLine_internal = True Then
                If IsNothing(ConnettoreRemoto_internal) Then
                    ' Online without a remote connector is treated as offline. The generic name is
                    ' shown and the tabs that need remote data are removed.
                    MsgBox(My.Resources.Server_non_trovato_o_console_del_servizio_non_disponibile, MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, My.Resources.Attenzione)
                    SwConsoleOnLine_internal = False
                    LabelConnettore.Text = NOME_CONNETTORE_GENERICO
                    LabelVersioneConnettore.Text = ""

                    'Nascondo le Tab
                    TabControlOpzioni.TabPages.Remove(TabPagePianificazione)
                    TabControlOpzioni.TabPages.Remove(TabPageTipoAggiornamento)
                    TabControlOpzioni.TabPages.Remove(TabPageTipoLog)

                ElseIf ControllaCorrettoPuntamentoConnettore(NomeServerLanleRix_internal, NomeDatabaseLanleRix_internal) = False Then
                    SwErroreSulCaricamento = True
                Else
                    CaricaDatiIniziali()
                End If
            End If
        End If

        ' The result is inverted so that True means the load succeeded.
        Return Not SwErroreSulCaricamento

    End Function

    ''' <summary>
    ''' Does nothing without a remote connector. The full load runs at most once per control,
    ''' because SwDatiInizialiMaiCaricati_internal is cleared on the first pass. ValoriSalvati is
    ''' raised on every call where a connector exists, whichever branch ran.
    ''' </summary>
    Public Sub CaricaDatiIniziali()

        If Not ConnettoreRemoto_internal Is Nothing Then
            ' When the metadata is not readable, SwDatiInizialiMaiCaricati_internal stays True, so
            ' a later call can still do the full load.
            If ConnettoreRemoto_internal.IsMetadataReadable = True Then
                'Carico i dati di inizializzazione solo la prima volta che viene chiamato il metodo
                If SwDatiInizialiMaiCaricati_internal = True Then
                    'Non dovrebbero rivenire degli errori ma tengo monitorato lo stato della form
                    'per evitare errori
                    SwFinestraInCaricamento = True

                    ' The flag is cleared before loading, so a failure later in the block still
                    ' prevents the load from running a second time.
                    SwDatiInizialiMaiCaricati_internal = False
                    Try
                        ' A failed read counts as zero tasks, which removes the tasks tab instead
                        ' of stopping the load.
                        NumeroDiTicketDelConnettore_internal = ConnettoreRemoto_internal.NUMBER_OF_TASKS
                    Catch ex As Exception
                        NumeroDiTicketDelConnettore_internal = 0
                    End Try
                    If NumeroDiTicketDelConnettore_internal = 0 Then
                        'Disattivo la Tab Ticket dato che non ci sono ticket caricati nel connettore
                        TabControlOpzioni.TabPages.Remove(TabPageTasks)
                    Else
                        'Carico i ticket e i task con i dati della lista dei ticket del connettore
                        ListaTicketConnettoreOpen.CaricaDati(NomeServerLanleRix_internal, NomeDatabaseLanleRix_internal, ConnectionTimeOut_internal, ConnettoreRemoto_internal)
                    End If

                    '-- Registrazione Log --------------------------------------------------------------------------
                    UpDownGiorniCancellazioneLog.Value = ConnettoreRemoto_internal.LogDeletionDays
                    ' Each LoggingType sets a level radio button and two destination checkboxes.
                    ' The plain value ticks both destinations, "OnWindowsLogs" ticks only the
                    ' application log, and "OnLanleRixServer" ticks only SQL Server. For example,
                    ' ErrorsAndWarningOnWindowsLogs gives the warning level, SQL Server unticked
                    ' and application log ticked. A value not listed leaves the controls as they
                    ' were.
                    Select Case ConnettoreRemoto_internal.LoggingType
                        Case LoggingType.CRITICAL_SQL_SYSTEM
                            RadioButtonTipoLogCritici.Checked = True
                            CheckBoxRegistraSQLServer.Checked = True
                            CheckBoxRegistraApplicationLog.Checked = True
                        Case LoggingType.CRITICAL_SYSTEM
                            RadioButtonTipoLogCritici.Checked = True
                            CheckBoxRegistraSQLServer.Checked = False
                            CheckBoxRegistraApplicationLog.Checked = True
                        Case LoggingType.CRITICAL_SQL
                            RadioButtonTipoLogCritici.Checked = True
                            CheckBoxRegistraSQLServer.Checked = True
                            CheckBoxRegistraApplicationLog.Checked = False
                        Case LoggingType.WARNING_CRITICAL_SQL_SYSTEM
                            RadioButtonTipoLogCriticiWarning.Checked = True
                            CheckBoxRegistraSQLServer.Checked = True
                            CheckBoxRegistraApplicationLog.Checked = True
                        Case LoggingType.WARNING_CRITICAL_SYSTEM
                            RadioButtonTipoLogCriticiWarning.Checked = True
                            CheckBoxRegistraSQLServer.Checked = False
                            CheckBoxRegistraApplicationLog.Checked = True
                        Case LoggingType.WARNING_CRITICAL_SQL
                            RadioButtonTipoLogCriticiWarning.Checked = True
                            CheckBoxRegistraSQLServer.Checked = True
                            CheckBoxRegistraApplicationLog.Checked = False
                        Case LoggingType.INFO_WARNING_CRITICAL_SQL_SYSTEM
                            RadioButtonTipoLogCriticiWarningInfo.Checked = True
                            CheckBoxRegistraSQLServer.Checked = True
                            CheckBoxRegistraApplicationLog.Checked = True
                        Case LoggingType.INFO_WARNING_CRITICAL_SYSTEM
                            RadioButtonTipoLogCriticiWarningInfo.Checked = True
                            CheckBoxRegistraSQLServer.Checked = False
                            CheckBoxRegistraApplicationLog.Checked = True
                        Case LoggingType.INFO_WARNING_CRITICAL_SQL
                            RadioButtonTipoLogCriticiWarningInfo.Checked = True
                            CheckBoxRegistraSQLServer.Checked = True
                            CheckBoxRegistraApplicationLog.Checked = False
                    End Select

                    '-- Pianificazione --------------------------------------------------------------------------
                    If ConnettoreRemoto_internal.DomainWorkgroupFilter <> "" Then CheckBoxLimitaContestoDominioWorkGroup.Checked = True
                    ' The two filter checkboxes are only ticked here, never unticked. An empty
                    ' domain filter or GUID_NULLO organization leaves them as they were.
                    TextBoxDominioWorkGroup.Text = ConnettoreRemoto_internal.DomainWorkgroupFilter
                    If ConnettoreRemoto_internal.OrganizationFilter <> GUID_NULLO Then CheckBoxLimitaContestoOrganizzazione.Checked = True
                    CaricaComboBoxTipoAggiornamentoOggetti()
                    CaricaComboBoxTipoAggiornamentoPostazioni()
                    UpDownMinutiCancellazioneListaDiApprovazione.Value = ConnettoreRemoto_internal.ApprovalListDeletionMinutes


                    'Attivo la lista con le Organizzazioni solo se il connettore è legato ad una specifica organizzazione
                    If Not CaricaOrganizzazioni() Then
                        'Nel caso in cui il connettore sia configurato per limitare il suo contesto ad una organizzazione non più presente
                        'nel server allora non consento di inserirvi i nuovi oggetti appartenenti all'organizzazione che non esiste più
                        'in modo automatico
                        MsgBox(My.Resources.Il_connettore_è_configurato_per_restringere_la_ricerca_ad_una_specifica_organizzazione_che_non_è_stata_trovata, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        ' Writing False to the connector object makes the branch below disable the
                        ' new-objects limit, just as if the option had been off.
                        ConnettoreRemoto_internal.CanAddNewObjectsToTheFilterOrganization = False
                    End If
                    If ConnettoreRemoto_internal.CanAddNewObjectsToTheFilterOrganization = True Then
                        CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Checked = True
                        UpDownLimiteOggettiCaricoEIngresso.Enabled = True
                        UpDownLimiteOggettiCaricoEIngresso.Value = ConnettoreRemoto_internal.NewObjectsCreationLimit
                    Else
                        CheckBoxInserisciGliOggettiNuoviNellOrganizzazioneSelezionata.Checked = False
                        UpDownLimiteOggettiCaricoEIngresso.Enabled = False
                        ' With the option off, the limit is shown as 0 and the up-down is locked.
                        UpDownLimiteOggettiCaricoEIngresso.Value = 0
                    End If


                    '-- Altro --------------------------------------------------------------------------
                    If ConnettoreRemoto_internal.LastProcessExecutionDateTime <> DATA_DUMMY Then
                        ' DATA_DUMMY marks a process that has never run, shown as the upper-cased
                        ' "Mai" resource. Any other date uses the format passed to CaricaDati.
                        LabelUltimaEsecuzioneProcesso.Text = Format(ConnettoreRemoto_internal.LastProcessExecutionDateTime, FormatoDataOraLunga_internal)
                    Else
                        LabelUltimaEsecuzioneProcesso.Text = My.Resources.Mai.ToUpper
                    End If

                    'In fase di caricamento è importante controllare se l'utente compone parte
                    'del gruppo Administrators
                    If ConnettoreRemoto_internal.IsAdministrator = True Then
                        ' Administrators get the selected controls enabled. Anyone else gets a
                        ' message and every control disabled, although the values are still shown.
                        ControlliAttivaSelezionati()
                    Else
                        MsgBox(My.Resources.L_utente_corrente_non_fa_parte_del_gruppo_Administrators_del_computer_che_esegue_il_connettore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        ControlliDisattivaTutti()
                    End If

                    'Ho terminato il caricamento
                    SwFinestraInCaricamento = False
                End If
            Else
                MsgBox(My.Resources.Non_si_possiedono_diritti_sufficienti_per_visualizzare_la_configurazione_del_connettore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                ' Without read rights nothing is loaded and every control is disabled.
                ControlliDisattivaTutti()
            End If
            RaiseEvent ValoriSalvati()
        End If
    End Sub

    ''' <summary>
    ''' Restituisce <b>True</b> se il connettore è configurato per lavorare con il database corrente <b>False</b>
    ''' in caso contrario
    ''' </summary>
    ''' <param name="NomeServerLanleRixConsole">Nome del server LanleRix attualmente connessso nella console</param>
    ''' <param name="NomeDataBaseLanleRixConsole">Nome del database LanleRix attualmente connesso nella console</param>
    Public Function ControllaCorrettoPuntamentoConnettore(ByVal NomeServerLanleRixConsole As String, ByVal NomeDataBaseLanleRixConsole As String) As Boolean
        ' Defaults to False, so an empty server or database name on the connector also returns
        ' False.
        Dim SwCorrettamentePuntato As Boolean = False

        If ConnettoreRemoto_internal.LanleRixServerName <> "" And ConnettoreRemoto_internal.LanleRixDataBaseName <> "" Then
            ' The comparison ignores surrounding spaces and letter case. For example, a console
            ' server " srv01 " matches a connector server "SRV01".
            If UCase(Trim(NomeServerLanleRixConsole)) = UCase(Trim(ConnettoreRemoto_internal.LanleRixServerName)) And _
                UCase(Trim(NomeDataBaseLanleRixConsole)) = UCase(Trim(ConnettoreRemoto_internal.LanleRixDataBaseName)) Then
                SwCorrettamentePuntato = True
            Else
                SwCorrettamentePuntato = False
                ' The message appends the connector's own server and database, so the user can see
                ' where it actually points.
                MsgBox(My.Resources.Il_connettore_è_collegato_ad_un_server_o_un_database_differenti_rispetto_al_server_e_database_correnti_È_necessario_cambiare_la_sua_configurazione_se_si_desidera_farlo_funzionare_con_il_database_corrente & " (" & _
                        "SERVER: " & ConnettoreRemoto_internal.LanleRixServerName & " - " & _
                        "DATABASE: " & ConnettoreRemoto_internal.LanleRixDataBaseName & _
                         ")", MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            End If
        Else
            MsgBox(My.Resources.Impossibile_determinare_il_server_e_il_database_a_cui_il_connettore_è_collegato_Il_connettore_potrebbe_non_essere_configurato_correttamente_e_quindi_potrebbe_non_funzionare_come_previsto, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return SwCorrettamentePuntato

    End Function

#End Region

#Region " Metodi Privati "

    ''' <summary>
    ''' DoEvents lets pending UI messages run before the query. The query is skipped while
    ''' SwServizioInInterrogazione_internal is True, so a tick that comes while that flag is set
    ''' does not call InterrogaServizio again.
    ''' </summary>
    Private Sub TimerTestConsole_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerTestConsole.Tick

        Application.DoEvents()

        If SwServizioInInterrogazione_internal = False Then
            InterrogaServizio()
        End If
    End Sub

#End Region

End Class
