' Shows a modal dialog that links a connector, identified by its GUID, to a LanleRix SQL Server
' database or removes that link, and keeps the connector's metadata object in step with the
' result. ShowDialogConDati loads the metadata, fills the controls and chooses read-only or
' editable mode before calling ShowDialog, so the form must be opened through it: every handler
' reads LocalMetadata_internal, which only that method sets. Attach checks the database version
' and edition against the connector's minimums and copies the permitted flags into the metadata.
' It then tests the connection with ConnettiALanleRix, registers through
' RegistraConnettoreOpenInLanleRix, adds a service start dependency on a local SQL Server instance
' and restarts the service. Detach deletes the registration, removes that dependency and restarts
' the service, and SetReadOnlyForm switches which of the two buttons is enabled after each
' outcome.
Imports LanleRix.StoredProcedures

''' <summary>
''' Dialog that attaches a connector to a LanleRix database or detaches it. A registered connector is
''' shown read-only, with only Detach enabled.
''' </summary>
Public Class FormConnettiConnettore
    ''' <summary>
    ''' Designer-required constructor; the controls exist only after InitializeComponent, which is
    ''' why ShowDialogConDati can fill them before the form is shown.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Connector metadata created in ShowDialogConDati; all handlers read it, and
    ''' ButtonAttach_Click writes the running flags, server, database and timeouts back into it.
    ''' </summary>
    Private LocalMetadata_internal As DormeNix.Metadata.Metadata
    ''' <summary>
    ''' Stays True until ShowDialogConDati has finished setting the check boxes, so the
    ''' CheckedChanged handler ignores those programmatic changes.
    ''' </summary>
    Private SwFormInCaricamento_internal As Boolean = True
    ''' <summary>
    ''' One-shot flag that limits the pre-approval warning to a single showing per dialog instance.
    ''' </summary>
    Private SwPrimoAvvisoRichiediPreapprovazioneMostrato_internal As Boolean = False
    ''' <summary>
    ''' Key used to read the port and flags, to register the connector and to delete its
    ''' registration.
    ''' </summary>
    Private GUIDConnettore_internal As Guid

    ''' <summary>
    ''' Three cases set the initial state. Configured and registered: port and flags are read from
    ''' the database and the form is locked. Configured but unregistered: values come from the
    ''' metadata and the form is editable. Not configured: a warning is shown, then defaults are
    ''' applied (connection 30, asynchronous query 10, sleep 100, the preferred port) and the form
    ''' is editable.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal GUIDConnettore As Guid)
        ' These four act as outputs of LeggiConfigurazioneFlags350 and are read only when that
        ' call returns True; otherwise they keep these False starting values.
        Dim SwManageHardwareObjectsCorrente As Boolean = False
        Dim SwManageWorkstationsCorrente As Boolean = False
        Dim SwApprovazioneRichiestaDalLatoClientCorrente As Boolean = False
        Dim SwSysAdminLanlerixCorrente As Boolean = False

        GUIDConnettore_internal = GUIDConnettore

        ' Every value placed in the controls below comes from this object or from database reads
        ' driven by its server and database names.
        LocalMetadata_internal = New DormeNix.Metadata.Metadata(GUIDConnettore)

        LabelNomeConnettore.Text = LocalMetadata_internal.CONNECTOR_NAME
        ' There is no Case Else, so any other connector type leaves the label with its designer
        ' text.
        Select Case LocalMetadata_internal.ConnectorType
            Case ConnectorType.NT_SERVICE
                LabelTipoConnettore.Text = My.Resources.Servizio_Windows
            Case ConnectorType.WEB_PAGE
                LabelTipoConnettore.Text = My.Resources.Sito_web
            Case ConnectorType.WEB_SERVICE
                LabelTipoConnettore.Text = My.Resources.Servizio_web
        End Select

        ' Both names must be non-blank after trimming; a connector that has only one of them is
        ' handled as not configured.
        If Trim(LocalMetadata_internal.LanleRixServerName) <> "" And Trim(LocalMetadata_internal.LanleRixDataBaseName) <> "" Then
            TextBoxNomeServerLanleRix.Text = LocalMetadata_internal.LanleRixServerName
            TextBoxNomeDataBaseLanleRix.Text = LocalMetadata_internal.LanleRixDataBaseName
            ' Assigning a NumericUpDown Value outside the control's Minimum..Maximum range throws,
            ' so stored timeouts must fit the designer limits.
            UpDownConnectionTimeOut.Value = LocalMetadata_internal.ConnectionTimeOut
            UpDownAsynchronousQueryTimeOut.Value = LocalMetadata_internal.AsynchronousQueryTimeOut
            UpDownSleepThreadTimeOut.Value = LocalMetadata_internal.SleepThreadTimeOut
            If LocalMetadata_internal.IsConnectorRegistered Then
                ' For a registered connector the port comes from the database entry for this GUID
                ' and this machine name, not from the metadata's last-used port.
                UpDownTCPPort.Value = ModuloFunzioni.LeggiConfigurazionePortaDelConnettore350(GUIDConnettore_internal, LocalMetadata_internal.LanleRixServerName, LocalMetadata_internal.LanleRixDataBaseName, LocalMetadata_internal.ConnectionTimeOut, System.Environment.MachineName)

                ' If the flags cannot be read, all three check boxes are cleared rather than being
                ' left in their designer state.
                If ModuloFunzioni.LeggiConfigurazioneFlags350(GUIDConnettore, LocalMetadata_internal.LanleRixServerName, LocalMetadata_internal.LanleRixDataBaseName, LocalMetadata_internal.ConnectionTimeOut, System.Environment.MachineName, SwManageHardwareObjectsCorrente, SwManageWorkstationsCorrente, SwApprovazioneRichiestaDalLatoClientCorrente, SwSysAdminLanlerixCorrente) Then
                    CheckBoxManageHardwareObjects.Checked = SwManageHardwareObjectsCorrente
                    CheckBoxManageWorkstations.Checked = SwManageWorkstationsCorrente
                    CheckBoxRichiediLaPreApprovazioneDegliOggetti.Checked = SwSysAdminLanlerixCorrente
                Else
                    CheckBoxManageHardwareObjects.Checked = False
                    CheckBoxManageWorkstations.Checked = False
                    CheckBoxRichiediLaPreApprovazioneDegliOggetti.Checked = False
                End If

                ' Locks every field and leaves Detach as the only action besides Close.
                SetReadOnlyForm(True)
            Else
                ' An unregistered but configured connector starts from the last port it used and
                ' from its capability flags.
                UpDownTCPPort.Value = LocalMetadata_internal.LastTCPPort
                CheckBoxManageHardwareObjects.Checked = LocalMetadata_internal.CanUpdateHardwareObjects
                CheckBoxManageWorkstations.Checked = LocalMetadata_internal.CanUpdateWorkstationObjects
                CheckBoxRichiediLaPreApprovazioneDegliOggetti.Checked = LocalMetadata_internal.PreferredValueForRequiresClientsPreApprovation
                SetReadOnlyForm(False)
            End If
        Else
            MsgBox(My.Resources.Il_connettore_non_è_configurato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

            TextBoxNomeServerLanleRix.Text = ""
            TextBoxNomeDataBaseLanleRix.Text = ""
            UpDownConnectionTimeOut.Value = 30
            ' Same value that ButtonResetTCPPort restores.
            UpDownTCPPort.Value = LocalMetadata_internal.PreferredTCPPort
            UpDownAsynchronousQueryTimeOut.Value = 10
            UpDownSleepThreadTimeOut.Value = 100
            CheckBoxManageHardwareObjects.Checked = LocalMetadata_internal.CanUpdateHardwareObjects
            CheckBoxManageWorkstations.Checked = LocalMetadata_internal.CanUpdateWorkstationObjects
            CheckBoxRichiediLaPreApprovazioneDegliOggetti.Checked = LocalMetadata_internal.PreferredValueForRequiresClientsPreApprovation
            SetReadOnlyForm(False)
        End If

        ' Cleared only after every programmatic Checked assignment, so the pre-approval warning
        ' reacts to user clicks alone. ShowDialog below is modal and returns when the form closes.
        SwFormInCaricamento_internal = False

        ' ###########################################################
        ' FINE DELLA GESTIONE FLAGS DI OPERATIVITA DEL CONNETTORE
        ' ###########################################################

        Me.ShowDialog()
    End Sub

    Public Sub CaricaDati()
    End Sub

    ''' <summary>
    ''' Load fires inside the ShowDialog call at the end of ShowDialogConDati, after the values are
    ''' already set, so it only sets captions, tab order and label backgrounds.
    ''' </summary>
    Private Sub FormConfiguration_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Tab indexes are assigned from 0 upward in the order written here, so the Tab key follows
        ' exactly this sequence; a new control must be inserted in this chain to join it.
        Dim _TabIndex As Integer = 0

        GlobalizeControls()

        TextBoxNomeServerLanleRix.TabIndex = _TabIndex
        _TabIndex += 1
        TextBoxNomeDataBaseLanleRix.TabIndex = _TabIndex
        _TabIndex += 1
        UpDownConnectionTimeOut.TabIndex = _TabIndex
        _TabIndex += 1
        UpDownTCPPort.TabIndex = _TabIndex
        _TabIndex += 1
        ButtonResetTCPPort.TabIndex = _TabIndex
        _TabIndex += 1
        UpDownAsynchronousQueryTimeOut.TabIndex = _TabIndex
        _TabIndex += 1
        UpDownSleepThreadTimeOut.TabIndex = _TabIndex
        _TabIndex += 1
        CheckBoxManageHardwareObjects.TabIndex = _TabIndex
        _TabIndex += 1
        CheckBoxManageWorkstations.TabIndex = _TabIndex
        _TabIndex += 1
        CheckBoxRichiediLaPreApprovazioneDegliOggetti.TabIndex = _TabIndex
        _TabIndex += 1
        ButtonAttach.TabIndex = _TabIndex
        _TabIndex += 1
        ButtonDetach.TabIndex = _TabIndex
        _TabIndex += 1
        ButtonClose.TabIndex = _TabIndex

        ' Transparent labels let the form's background show through behind the captions.
        LabelDescrizioneTipoConnettore.BackColor = Color.Transparent
        LabelNomeServerLanleRix.BackColor = Color.Transparent
        LabelNomeDataBaseLanleRix.BackColor = Color.Transparent
        LabelConnectionTimeOut.BackColor = Color.Transparent
        LabelPortaTCP.BackColor = Color.Transparent
        LabelAsynchronousQueryTimeOut.BackColor = Color.Transparent
        LabelSleepThreadTimeOut.BackColor = Color.Transparent
        LabelManageHardwareObjects.BackColor = Color.Transparent
        LabelManageWorkstations.BackColor = Color.Transparent
        LabelRequiresClientPreApprovation.BackColor = Color.Transparent
    End Sub

    ''' <summary>
    ''' All captions come from My.Resources, so the displayed language follows the resources
    ''' resolved for the current UI culture.
    ''' </summary>
    Public Sub GlobalizeControls()
        ' Titolo della finestra
        Me.Text = My.Resources.Configurazione_connettore

        ' Controlli
        LabelDescrizioneTipoConnettore.Text = My.Resources.Tipo_di_connettore
        LabelNomeServerLanleRix.Text = My.Resources.Nome_server
        LabelNomeDataBaseLanleRix.Text = My.Resources.Nome_database
        LabelConnectionTimeOut.Text = My.Resources.Connection_Time_out_secondi
        LabelPortaTCP.Text = My.Resources.Porta_TCP_della_console
        ButtonResetTCPPort.Text = My.Resources.Reset
        LabelAsynchronousQueryTimeOut.Text = My.Resources.Asynchronous_query_time_out_minuti
        LabelSleepThreadTimeOut.Text = My.Resources.Sleep_Thread_Time_out_millisecondi
        LabelManageHardwareObjects.Text = My.Resources.Gestisci_gli_oggetti_hardware
        LabelManageWorkstations.Text = My.Resources.Gestisci_le_postazioni
        LabelRequiresClientPreApprovation.Text = My.Resources.Richiedi_la_pre_approvazione_degli_oggetti
        ButtonAttach.Text = My.Resources.Connetti
        ButtonDetach.Text = My.Resources.Disconnetti
        ButtonClose.Text = My.Resources.Chiudi
    End Sub

    ''' <summary>
    ''' True locks everything except Detach. False unlocks the fields and enables each flag check
    ''' box only when the metadata says the connector allows changing it. Attach and Detach are
    ''' always set to opposite states.
    ''' </summary>
    Public Sub SetReadOnlyForm(ByVal Status As Boolean)
        If Status Then
            TextBoxNomeServerLanleRix.ReadOnly = True
            TextBoxNomeDataBaseLanleRix.ReadOnly = True
            UpDownConnectionTimeOut.ReadOnly = True
            UpDownTCPPort.ReadOnly = True
            ButtonResetTCPPort.Enabled = False
            UpDownAsynchronousQueryTimeOut.ReadOnly = True
            UpDownSleepThreadTimeOut.ReadOnly = True

            CheckBoxManageHardwareObjects.Enabled = False
            CheckBoxManageWorkstations.Enabled = False
            CheckBoxRichiediLaPreApprovazioneDegliOggetti.Enabled = False
            ' The pre-approval reset button is locked together with its check box.
            ButtonResetRequiresClientsPreApprovation.Enabled = False

            ButtonAttach.Enabled = False
            ButtonDetach.Enabled = True
        Else
            TextBoxNomeServerLanleRix.ReadOnly = False
            TextBoxNomeDataBaseLanleRix.ReadOnly = False
            UpDownConnectionTimeOut.ReadOnly = False
            UpDownTCPPort.ReadOnly = False
            ButtonResetTCPPort.Enabled = True
            UpDownAsynchronousQueryTimeOut.ReadOnly = False
            UpDownSleepThreadTimeOut.ReadOnly = False

            ' ###########################################################
            ' GESTIONE FLAGS DI OPERATIVITA DEL CONNETTORE
            ' (CheckBoxManageHardwareObjects, CheckBoxManageWorkstations, CheckBoxRichiediLaPreApprovazioneDegliOggetti)
            ' ###########################################################
            If LocalMetadata_internal.CanUpdateHardwareObjects Then
                CheckBoxManageHardwareObjects.Enabled = True
            Else
                CheckBoxManageHardwareObjects.Enabled = False
            End If

            If LocalMetadata_internal.CanUpdateWorkstationObjects Then
                CheckBoxManageWorkstations.Enabled = True
            Else
                CheckBoxManageWorkstations.Enabled = False
            End If

            ' The pre-approval check box and its reset button are enabled or disabled together.
            If LocalMetadata_internal.CanManageRequireClientsPreApprovation Then
                CheckBoxRichiediLaPreApprovazioneDegliOggetti.Enabled = True
                ButtonResetRequiresClientsPreApprovation.Enabled = True
            Else
                CheckBoxRichiediLaPreApprovazioneDegliOggetti.Enabled = False
                ButtonResetRequiresClientsPreApprovation.Enabled = False
            End If

            ' Only one of Attach and Detach is offered at a time.
            ButtonAttach.Enabled = True
            ButtonDetach.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Order of steps: read the controls, check the version (a hard stop), check the edition (a
    ''' stop if mandatory, otherwise a Yes/No question), copy the allowed flags into the metadata,
    ''' require both names, confirm if both management flags are off, connect, register, add the
    ''' service dependency, lock the form, save to the metadata and restart the service. Any failure
    ''' before registration leaves the form editable.
    ''' </summary>
    Private Sub ButtonAttach_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAttach.Click
        Dim RispostaUtente As MsgBoxResult

        Dim StringaDescrizioneConnessione As String = ""

        Dim NomeServerLanleRix_Local As String = ""
        Dim NomeDataBaseLanleRix_Local As String = ""
        Dim NomeConnettore_Local As String = ""
        Dim TCPPort_Local As Integer = 0

        Dim ConnectionTimeOut_Local As Integer
        Dim AsynchronousQueryTimeOut_Local As Integer
        Dim SleepThreadTimeOut_Local As Integer

        Dim VersioneDB As Version

        Dim ConfigurazioneDB As ConfigurazioneLanleRix = ConfigurazioneLanleRix.ENTERPRISE

        Dim DescrizioneConfigurazioneDB As String
        Dim DescrizioneConfigurazioneConsigliataDB As String

        Dim SwContinuaBuild As Boolean

        ' Assegna i valori delle variabili con i valori presenti nella form
        NomeServerLanleRix_Local = TextBoxNomeServerLanleRix.Text
        NomeDataBaseLanleRix_Local = TextBoxNomeDataBaseLanleRix.Text
        ' UpDown Value is Decimal and is narrowed to Integer here and in the next three
        ' assignments.
        TCPPort_Local = UpDownTCPPort.Value
        ConnectionTimeOut_Local = UpDownConnectionTimeOut.Value
        AsynchronousQueryTimeOut_Local = UpDownAsynchronousQueryTimeOut.Value
        SleepThreadTimeOut_Local = UpDownSleepThreadTimeOut.Value

        ' Caricamento delle varie componenti dell'applicazione
        Dim SP_local As New SP(ConnectionTimeOut_Local)

        ' Determinazione della versione del database
        VersioneDB = SP_local.VersioneRidottaDatabase(NomeServerLanleRix_Local, NomeDataBaseLanleRix_Local)

        ' Determinazione della configurazione del database
        ConfigurazioneDB = SP_local.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServerLanleRix_Local, NomeDataBaseLanleRix_Local)

        ' Determinazione della configurazione del database
        Select Case ConfigurazioneDB
            ' Any value other than SMALLBUSINESS or STANDARD, including ENTERPRISE, is described
            ' as Enterprise in the messages.
            Case ConfigurazioneLanleRix.SMALLBUSINESS
                DescrizioneConfigurazioneDB = "Small Business"
            Case ConfigurazioneLanleRix.STANDARD
                DescrizioneConfigurazioneDB = "Standard"
            Case Else
                DescrizioneConfigurazioneDB = "Enterprise"
        End Select

        ' Same text mapping, applied to the connector's minimum edition for the messages below.
        Select Case LocalMetadata_internal.MinimumDBConfiguration
            Case ConfigurazioneLanleRix.SMALLBUSINESS
                DescrizioneConfigurazioneConsigliataDB = "Small Business"
            Case ConfigurazioneLanleRix.STANDARD
                DescrizioneConfigurazioneConsigliataDB = "Standard"
            Case Else
                DescrizioneConfigurazioneConsigliataDB = "Enterprise"
        End Select

        ' ###########################################################
        ' GESTIONE VERSIONE DATABASE E CONFIGURAZIONE DI LANLERIX
        ' (LocalMetadata_internal.MinimumDBVersion, LocalMetadata_internal.MinimumDBConfiguration, LocalMetadata_internal.MinimumDBConfigurationIsMandatory)
        ' ###########################################################
        ' Gestione della versione del database
        If LocalMetadata_internal.MinimumDBVersion > VersioneDB Then
            ' System.Version compares Major, Minor, Build and Revision in turn, so a minimum of
            ' 3.5.2 against a database at 3.5.1 lands here. Exit Sub returns before any metadata
            ' or registration change.
            MsgBox(My.Resources.La_versione_del_database_non_è_compatibile_con_il_connettore & "." & My.Resources.Versione_richiesta_per_il_database & ": " & LocalMetadata_internal.MinimumDBVersion.ToString & ".", MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If

        ' Everything after the edition check runs only if this ends up True.
        SwContinuaBuild = False

        ' The ">" compares the numeric values of ConfigurazioneLanleRix, so those values must stay
        ' ordered from the smallest edition to the largest. Reordering the enum changes which
        ' databases pass this check.
        If LocalMetadata_internal.MinimumDBConfiguration > ConfigurazioneDB Then
            ' A mandatory minimum stops with an error. An optional one asks the user, and
            ' answering No leaves the flag False, so the click ends with nothing changed.
            If LocalMetadata_internal.MinimumDBConfigurationIsMandatory Then
                MsgBox(My.Resources.La_configurazione_minima_richiesta_per_il_database_è & ": " & DescrizioneConfigurazioneConsigliataDB & ". " & My.Resources.La_configurazione_corrente_del_database_è & ": " & DescrizioneConfigurazioneDB & ". " & My.Resources.Non_è_possibile_proseguire & ".", MsgBoxStyle.Critical, My.Resources.Attenzione)
                SwContinuaBuild = False
            Else
                If MsgBox(My.Resources.La_configurazione_minima_consigliata_per_il_database_è & ": " & DescrizioneConfigurazioneConsigliataDB & ". " & My.Resources.La_configurazione_corrente_del_database_è & ": " & DescrizioneConfigurazioneDB & ". " & My.Resources.Vuoi_proseguire, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    SwContinuaBuild = True
                End If
            End If
        Else
            SwContinuaBuild = True
        End If

        If SwContinuaBuild Then
            ' ###########################################################
            ' FINE DELLA GESTIONE VERSIONE DATABASE E CONFIGURAZIONE DI LANLERIX
            ' ###########################################################

            ' ###########################################################
            ' GESTIONE FLAGS DI OPERATIVITA DEL CONNETTORE
            ' LocalMetadata_internal.RunningSettingForManageHardwareObjects, LocalMetadata_internal.RunningSettingForManageWorkstations, LocalMetadata_internal.RunningSettingForRequireClientsPreApprovation, 
            ' ###########################################################
            If LocalMetadata_internal.CanUpdateHardwareObjects Then
                LocalMetadata_internal.RunningSettingForManageHardwareObjects = CheckBoxManageHardwareObjects.Checked
            Else
                ' When the connector cannot change this setting it is forced to False, whatever
                ' the check box shows.
                LocalMetadata_internal.RunningSettingForManageHardwareObjects = False
            End If

            If LocalMetadata_internal.CanUpdateWorkstationObjects Then
                LocalMetadata_internal.RunningSettingForManageWorkstations = CheckBoxManageWorkstations.Checked
            Else
                LocalMetadata_internal.RunningSettingForManageWorkstations = False
            End If

            If LocalMetadata_internal.CanManageRequireClientsPreApprovation Then
                LocalMetadata_internal.RunningSettingForRequireClientsPreApprovation = CheckBoxRichiediLaPreApprovazioneDegliOggetti.Checked
            Else
                ' Unlike the two flags above, a pre-approval setting the connector cannot manage
                ' falls back to its preferred value rather than False.
                LocalMetadata_internal.RunningSettingForRequireClientsPreApprovation = LocalMetadata_internal.PreferredValueForRequiresClientsPreApprovation
            End If
            ' ###########################################################
            ' FINE DELLA GESTIONE FLAGS DI OPERATIVITA DEL CONNETTORE
            ' ###########################################################

            If NomeServerLanleRix_Local.Trim() <> "" And NomeDataBaseLanleRix_Local.Trim() <> "" Then
                ' Only the two management flags count here; pre-approval is ignored. If both are
                ' off and the user answers No, nothing further happens and the form stays
                ' editable.
                If Not LocalMetadata_internal.RunningSettingForManageHardwareObjects And Not LocalMetadata_internal.RunningSettingForManageWorkstations Then
                    RispostaUtente = MsgBox(My.Resources.Tutte_le_opzioni_operative_del_connettore_sono_state_disattivate & " " & My.Resources.Confermi_la_connessione_del_connettore_con_queste_opzioni, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
                Else
                    RispostaUtente = MsgBoxResult.Yes
                End If

                If RispostaUtente = MsgBoxResult.Yes Then
                    ' ConnettiALanleRix shows its own messages and returns False for an unreachable
                    ' database or one older than 3.5. Registration is attempted only after it
                    ' succeeds.
                    If ConnettiALanleRix(NomeServerLanleRix_Local, NomeDataBaseLanleRix_Local, ConnectionTimeOut_Local, StringaDescrizioneConnessione) Then
                        ' A False result means RegistraConnettoreOpenInLanleRix has already shown
                        ' its own message, so nothing more is shown here and the form stays
                        ' editable.
                        If RegistraConnettoreOpenInLanleRix(GUIDConnettore_internal, LocalMetadata_internal.ServiceName, NomeServerLanleRix_Local, NomeDataBaseLanleRix_Local, ConnectionTimeOut_Local, System.Environment.MachineName, TCPPort_Local, LocalMetadata_internal.CONNECTOR_NAME, LocalMetadata_internal.ConnectorImage, LocalMetadata_internal.RunningSettingForManageHardwareObjects, LocalMetadata_internal.RunningSettingForManageWorkstations, LocalMetadata_internal.RunningSettingForRequireClientsPreApprovation) Then
                            MsgBox(My.Resources.Il_connettore_è_stato_collegato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                            ' Acts on the registry only when the SQL Server named in the server
                            ' box runs on this machine.
                            CreaDipendenzeServiziSeSQLServerLocale(NomeServerLanleRix_Local, LocalMetadata_internal.ServiceName)

                            ' After a successful registration the form switches to Detach-only
                            ' mode.
                            SetReadOnlyForm(True)

                            ' Salvataggio delle variabili nell'oggetto Metadati
                            LocalMetadata_internal.LanleRixServerName = NomeServerLanleRix_Local
                            ' The metadata takes the new server, database and timeouts only after
                            ' registration succeeds, so a failed attach leaves the previously
                            ' stored values in place.
                            LocalMetadata_internal.LanleRixDataBaseName = NomeDataBaseLanleRix_Local
                            LocalMetadata_internal.ConnectionTimeOut = ConnectionTimeOut_Local
                            LocalMetadata_internal.AsynchronousQueryTimeOut = AsynchronousQueryTimeOut_Local
                            LocalMetadata_internal.SleepThreadTimeOut = SleepThreadTimeOut_Local

                            ' Web page connectors are not restarted. For the two service types the
                            ' stop is awaited first, and the start is attempted only if the stop
                            ' succeeded; a failure at either step shows the same request to
                            ' restart manually.
                            If LocalMetadata_internal.ConnectorType = ConnectorType.NT_SERVICE Or LocalMetadata_internal.ConnectorType = ConnectorType.WEB_SERVICE Then
                                ' With no MachineName set, the ServiceController targets the local
                                ' computer.
                                Dim ServiceController_local As New ServiceProcess.ServiceController
                                Dim FormAttesaCambioStatoServizio_aziona As New FormAttesaCambioStatoServizio
                                Dim FormAttesaCambioStatoServizio_attiva As New FormAttesaCambioStatoServizio

                                ServiceController_local.ServiceName = LocalMetadata_internal.ServiceName

                                If FormAttesaCambioStatoServizio_aziona.ShowDialogConDati(ServiceController_local, TipoAttesaCambioStatoServizio.ATTENDI_ARRESTA) Then
                                    If FormAttesaCambioStatoServizio_attiva.ShowDialogConDati(ServiceController_local, TipoAttesaCambioStatoServizio.ATTENDI_AVVIA) Then
                                        MsgBox(My.Resources.Il_connettore_è_stato_riavviato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                                    Else
                                        MsgBox(My.Resources.Si_sono_verificati_errori_durante_il_riavvio_del_connettore_È_necessario_riavviare_manualmente_il_connettore_per_renderlo_operativo, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End If
                                Else
                                    MsgBox(My.Resources.Si_sono_verificati_errori_durante_il_riavvio_del_connettore_È_necessario_riavviare_manualmente_il_connettore_per_renderlo_operativo, MsgBoxStyle.Critical, My.Resources.Attenzione)
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                ' Reached when either name is blank after trimming; focus returns to the server
                ' box so the user can correct it.
                Me.Cursor = Cursors.Default
                MsgBox(My.Resources.Inserire_un_nome_di_server_e_di_database_validi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                TextBoxNomeServerLanleRix.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works from the server and database stored in the metadata, not from the text boxes. On a
    ''' procedure error its description is shown and the form stays locked. On success the registry
    ''' dependency is removed, the form is unlocked and the service is restarted.
    ''' </summary>
    Private Sub ButtonDetach_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonDetach.Click
        Dim Risposta As MsgBoxResult

        ' Built before the confirmation question and used only if the user answers Yes.
        Dim SP_local As New SP(LocalMetadata_internal.LanleRixServerName, LocalMetadata_internal.LanleRixDataBaseName, LocalMetadata_internal.ConnectionTimeOut)

        Risposta = MsgBox(My.Resources.Confermi_lo_scollegamento_di_questo_connettore_dal_database_di_LanleRix, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
        If Risposta = MsgBoxResult.Yes Then
            ' Faccio disassociare il Connettore dal database di LanleRix
            SP_local.SPConnettoreElimina(LocalMetadata_internal.LanleRixServerName, LocalMetadata_internal.LanleRixDataBaseName, False, GUIDConnettore_internal, LocalMetadata_internal.LanleRixServerName, System.Environment.MachineName)

            ' SP reports failure through ErroreProcedura and DescrizioneErrore instead of
            ' throwing.
            If SP_local.ErroreProcedura Then
                MsgBox(SP_local.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Else
                MsgBox(My.Resources.Il_connettore_è_stato_scollegato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                RimuoviDipendenzeServiziSeSQLServerLocale(LocalMetadata_internal.LanleRixServerName, LocalMetadata_internal.ServiceName)

                ' Unlocks the fields so the connector can be attached again.
                SetReadOnlyForm(False)

                ' Same stop-then-start sequence as after an attach, limited to the two service
                ' connector types.
                If LocalMetadata_internal.ConnectorType = ConnectorType.NT_SERVICE Or LocalMetadata_internal.ConnectorType = ConnectorType.WEB_SERVICE Then
                    Dim ServiceController_local As New ServiceProcess.ServiceController
                    Dim FormAttesaCambioStatoServizio_aziona As New FormAttesaCambioStatoServizio
                    Dim FormAttesaCambioStatoServizio_attiva As New FormAttesaCambioStatoServizio

                    ServiceController_local.ServiceName = LocalMetadata_internal.ServiceName

                    If FormAttesaCambioStatoServizio_aziona.ShowDialogConDati(ServiceController_local, TipoAttesaCambioStatoServizio.ATTENDI_ARRESTA) Then
                        If FormAttesaCambioStatoServizio_attiva.ShowDialogConDati(ServiceController_local, TipoAttesaCambioStatoServizio.ATTENDI_AVVIA) Then
                            MsgBox(My.Resources.Il_connettore_è_stato_riavviato_correttamente, MsgBoxStyle.Information, My.Resources.Attenzione)
                        Else
                            MsgBox(My.Resources.Si_sono_verificati_errori_durante_il_riavvio_del_connettore_È_necessario_riavviare_manualmente_il_connettore_per_renderlo_operativo, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    Else
                        MsgBox(My.Resources.Si_sono_verificati_errori_durante_il_riavvio_del_connettore_È_necessario_riavviare_manualmente_il_connettore_per_renderlo_operativo, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the database is readable and its version is at least 3.5.0, and shows
    ''' exactly one message on every path. StringaDescrizioneConnessione is filled on success and on
    ''' a read failure; for a too-old version it keeps the caller's value.
    ''' </summary>
    Public Function ConnettiALanleRix(ByVal NomeServerLanleRix As String, ByVal NomeDataBaseLanleRix As String, ByVal ConnectionTimeOut As Integer, ByRef StringaDescrizioneConnessione As String) As Boolean
        Dim SwConnected As Boolean = False

        ' Caricamento delle varie componenti dell'applicazione
        Dim SP_local As New SP(ConnectionTimeOut)

        Dim LocalVersion As Version

        ' Provo a connettere il DB
        If SP_local.VersioneDataBaseLeggibile(NomeServerLanleRix, NomeDataBaseLanleRix) Then
            ' Mi accerto che almeno le release siano uguali; in caso contrario segnalo l'errore e lascio il pregresso
            LocalVersion = SP_local.VersioneRidottaDatabase(NomeServerLanleRix, NomeDataBaseLanleRix)
            ' 3.4.9 is rejected and 3.5.0 itself passes, because the comparison is strictly less
            ' than.
            If LocalVersion < New Version(3, 5, 0) Then
                MsgBox(My.Resources.I_connettori_Open_richiedono_LanleRix_35_o_una_versione_superiore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Else
                ' Build is shown as the service pack number: 3.5.0 is described as "3.5." and
                ' 3.5.2 as "3.5 (service pack 2).".
                If LocalVersion.Build = 0 Then
                    ' The server name is shown in upper case and the database name as typed.
                    StringaDescrizioneConnessione = My.Resources.Connesso_a & " [" + UCase(NomeServerLanleRix) + "\" + NomeDataBaseLanleRix + "] " & My.Resources.Versione & ": " & LocalVersion.Major & "." & LocalVersion.Minor & "."
                Else
                    StringaDescrizioneConnessione = My.Resources.Connesso_a & " [" + UCase(NomeServerLanleRix) + "\" + NomeDataBaseLanleRix + "] " & My.Resources.Versione & ": " & LocalVersion.Major & "." & LocalVersion.Minor & " (" & My.Resources.Service_pack & " " & LocalVersion.Build & ")."
                End If
                MsgBox(StringaDescrizioneConnessione, MsgBoxStyle.Information, My.Resources.Attenzione)

                SwConnected = True
            End If
        Else
            ' On a read failure the text is SP's error description, shown as a critical message.
            StringaDescrizioneConnessione = SP_local.DescrizioneErrore
            MsgBox(StringaDescrizioneConnessione, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return SwConnected
    End Function

    ''' <summary>
    ''' Adds the connector only when no entry for this GUID and machine name exists. Returns True
    ''' when an entry already exists or the insert succeeds. Returns False for a database older than
    ''' 3.5, a failure to open or query, or a procedure error, and every False path shows a message.
    ''' </summary>
    Public Function RegistraConnettoreOpenInLanleRix(ByVal GUIDConnettore As Guid, ByVal NomeServizioNT As String, ByVal Server As String, ByVal DataBase As String, ByVal ConnectionTimeOut As Short, ByVal ServerConnettore As String, ByVal PortaTCP As Integer, ByVal NomeConnettore As String, ByVal IconaConnettore() As Byte, ByVal ManageHardwareObjects As Boolean, ByVal ManageWorkstations As Boolean, ByVal ApprovazioneClientRichiesta As Boolean) As Boolean
        Dim SwRichiestaInserisciConnettore As Boolean = False
        Dim SqlDbConnection As SqlClient.SqlConnection
        Dim SqlDataReader As SqlClient.SqlDataReader
        Dim SwConsole As Boolean
        Dim SqlDbCommand As SqlClient.SqlCommand
        Dim StringaSQL As String

        Dim ErroreIscrizioneDB As String = ""

        Dim SwRegistrazioneCorretta As Boolean = False

        Dim SP_local As New SP(ConnectionTimeOut)

        Dim DBVersion As Version

        ' Repeats the 3.5 version check so the function does not rely on ConnettiALanleRix having
        ' run first.
        DBVersion = SP_local.VersioneRidottaDatabase(Server, DataBase)

        If DBVersion < New Version(3, 5, 0) Then
            MsgBox(My.Resources.I_connettori_Open_richiedono_LanleRix_35_o_una_versione_superiore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            ' The connection string is built by SP from the server and database names.
            SqlDbConnection = New SqlClient.SqlConnection(SP_local.StringaConnessione(Server, DataBase))
            Try
                SqlDbConnection.Open()
            Catch ex As Exception
                ' SwConsole serves as the error flag here: once set, the query is skipped and the
                ' captured message is shown below.
                SwConsole = True
                ErroreIscrizioneDB = ex.Message
            End Try

            If Not SwConsole Then
                ' Verifico che il Server e Computer abbia già il Connettore registrato
                StringaSQL = "Select count(*) as NumeroRecord"
                StringaSQL = StringaSQL & " from AggiornamentoConnettori"
                StringaSQL = StringaSQL & " where GUIDConnettore = @GUIDConnettore"
                StringaSQL = StringaSQL & "   and upper(NomeServerConnettore) = @NomeServerConnettore"

                SqlDbCommand = New SqlClient.SqlCommand(StringaSQL, SqlDbConnection)
                SqlDbCommand.Parameters.AddWithValue("@GUIDConnettore", GUIDConnettore.ToString)
                SqlDbCommand.Parameters.AddWithValue("@NomeServerConnettore", UCase(ServerConnettore))

                Try
                    SqlDataReader = SqlDbCommand.ExecuteReader
                Catch ex As Exception
                    SwConsole = True
                    ErroreIscrizioneDB = ex.Message
                End Try

                If Not SwConsole Then
                    With SqlDataReader
                        ' COUNT(*) always returns exactly one int row in SQL Server, so
                        ' GetInt32(0) reads the count directly.
                        If .HasRows = True Then
                            .Read()
                            If .GetInt32(0) > 0 Then
                                SwRichiestaInserisciConnettore = True
                            End If
                        End If

                        .Close()
                    End With
                End If

                ' Closed before SPConnettoreAggiungi, which opens its own connection from the
                ' server and database names.
                SqlDbConnection.Close()

                ' A count of 0 leads to the insert. A count of 1 or more is treated as success
                ' without any update, so re-attaching with, for example, a different port keeps
                ' the existing entry.
                If Not SwRichiestaInserisciConnettore Then
                    SP_local.SPConnettoreAggiungi(Server, DataBase, False, GUIDConnettore, NomeConnettore, NomeServizioNT, ServerConnettore, PortaTCP, 1, IconaConnettore, ManageHardwareObjects, ManageWorkstations, ApprovazioneClientRichiesta)

                    If SP_local.ErroreProcedura Then
                        MsgBox(SP_local.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Else
                        SwRegistrazioneCorretta = True
                    End If
                Else
                    SwRegistrazioneCorretta = True
                End If
            Else
                MsgBox(ErroreIscrizioneDB, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                SwRegistrazioneCorretta = False
            End If
        End If

        If SwRegistrazioneCorretta Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Writes DependOnService under HKLM\SYSTEM\CurrentControlSet\Services\&lt;ServiceName&gt;,
    ''' which makes Windows start SQL Server before this service. This happens only when
    ''' ChiaviRegistro reports local instances and the part of the server name before the backslash
    ''' equals this machine's name; aliases such as "." or "(local)" do not match that test.
    ''' </summary>
    Public Sub CreaDipendenzeServiziSeSQLServerLocale(ByVal NomeServerSQL As String, ByVal ServiceName As String)
        Dim objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim objKeyDependencies As Microsoft.Win32.RegistryKey
        Dim strKeyPath As String = ""

        Dim SwConsole As Boolean = False
        Dim ChiaviRegistro As New LanleRix.Registry.ChiaviRegistro
        Dim IstanteSQL As System.Collections.ArrayList = New System.Collections.ArrayList

        Dim NomeComputerServerSQLUpper As String
        Dim NomeIstanzaSQLUpper As String

        NomeComputerServerSQLUpper = UCase(PrimaDelCarattere(NomeServerSQL, "\"))
        ' DopoDelCarattere returns an empty string when there is no backslash, which later selects
        ' the default instance.
        NomeIstanzaSQLUpper = UCase(DopoDelCarattere(NomeServerSQL, "\"))

        ' Leggo tutte le istanze di SQL Server installate nel computer locale
        SwConsole = False
        ' If the instance list cannot be read, nothing is changed and no message is shown.
        If ChiaviRegistro.LeggiIstanzeLocaliSQL(IstanteSQL) Then
            If IstanteSQL.Count > 0 Then
                ' Verifico se il Server è locale
                SwConsole = False
                ' Both sides are upper-cased, so "host\inst" matches a machine named HOST.
                If UCase(PrimaDelCarattere(NomeServerSQL, "\")) = UCase(System.Environment.MachineName) Then
                    ' E' una chiave di registro locale
                    strKeyPath = "SYSTEM\CurrentControlSet\Services\" & ServiceName

                    Dim DependOnThisService As String
                    If Trim$(NomeIstanzaSQLUpper) = "" Then
                        ' The Windows service names for SQL Server: MSSQLSERVER for the default
                        ' instance and MSSQL$<INSTANCE> for a named one, so HOST\SQLEXPRESS gives
                        ' MSSQL$SQLEXPRESS.
                        DependOnThisService = "MSSQLSERVER"
                    Else
                        DependOnThisService = "MSSQL$" & NomeIstanzaSQLUpper
                    End If

                    Try
                        ' Opening the key for writing needs administrative rights; a refusal
                        ' throws and is reported by the Catch below. A missing key returns Nothing
                        ' and nothing is written.
                        objKeyDependencies = objKey.OpenSubKey(strKeyPath, True)

                        If Not objKeyDependencies Is Nothing Then
                            ' Writing a one-element MultiString replaces any dependency list the
                            ' service already had.
                            objKeyDependencies.SetValue("DependOnService", New String() {DependOnThisService}, Microsoft.Win32.RegistryValueKind.MultiString)

                            objKeyDependencies.Close()
                        End If
                        MsgBox(My.Resources.È_stata_creata_una_dipendenza_del_connettore_dal_servizio_Microsoft_SQL_Server_in_esecuzione_su_questo_computer, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    Catch ex As Exception
                        MsgBox(My.Resources.Errore_riscontrato_durante_la_creazione_di_una_dipendenza_del_connettore_dal_servizio_Microsoft_SQL_Server_in_esecuzione_su_questo_computer & ". " & My.Resources.Il_sistema_ha_restituito_l_errore & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try
                End If
            Else
                MsgBox(My.Resources.Microsoft_SQL_Server_non_è_installato_sul_computer_locale_quindi_non_sono_state_create_dipendenze_di_avvio, MsgBoxStyle.Information, My.Resources.Attenzione)
            End If
        End If

        ' Rilascio memoria
        objKey.Close()
    End Sub

    ''' <summary>
    ''' Mirrors CreaDipendenzeServiziSeSQLServerLocale under the same local-server conditions, but
    ''' deletes the DependOnService value instead of writing it.
    ''' </summary>
    Public Sub RimuoviDipendenzeServiziSeSQLServerLocale(ByVal NomeServerSQL As String, ByVal ServiceName As String)
        Dim objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Dim objKeyDependencies As Microsoft.Win32.RegistryKey
        Dim strKeyPath As String = ""

        Dim SwConsole As Boolean = False
        Dim ChiaviRegistro As New LanleRix.Registry.ChiaviRegistro
        Dim IstanteSQL As System.Collections.ArrayList = New System.Collections.ArrayList

        Dim NomeComputerServerSQLUpper As String
        Dim NomeIstanzaSQLUpper As String

        NomeComputerServerSQLUpper = UCase(PrimaDelCarattere(NomeServerSQL, "\"))
        NomeIstanzaSQLUpper = UCase(DopoDelCarattere(NomeServerSQL, "\"))

        ' Leggo tutte le istanze di SQL Server installate nel computer locale
        SwConsole = False
        If ChiaviRegistro.LeggiIstanzeLocaliSQL(IstanteSQL) Then
            If IstanteSQL.Count > 0 Then
                ' Verifico se il Server è locale
                SwConsole = False
                If UCase(PrimaDelCarattere(NomeServerSQL, "\")) = UCase(System.Environment.MachineName) Then
                    ' E' una chiave di registro locale
                    strKeyPath = "SYSTEM\CurrentControlSet\Services\" & ServiceName

                    Try
                        objKeyDependencies = objKey.OpenSubKey(strKeyPath, True)

                        If Not objKeyDependencies Is Nothing Then
                            ' The False argument makes DeleteValue do nothing when the value is
                            ' absent, so detaching twice does not throw.
                            objKeyDependencies.DeleteValue("DependOnService", False)

                            objKeyDependencies.Close()
                        End If
                    Catch ex As Exception
                        MsgBox(My.Resources.Errore_riscontrato_durante_la_creazione_di_una_dipendenza_del_connettore_dal_servizio_Microsoft_SQL_Server_in_esecuzione_su_questo_computer & ". " & My.Resources.Il_sistema_ha_restituito_l_errore & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try
                End If
            Else
                MsgBox(My.Resources.Microsoft_SQL_Server_non_è_installato_sul_computer_locale_quindi_non_sono_state_create_dipendenze_di_avvio, MsgBoxStyle.Information, My.Resources.Attenzione)
            End If
        End If

        ' Rilascio memoria
        objKey.Close()
    End Sub

    ''' <summary>
    ''' Returns the characters before the first separator, the whole string when the separator is
    ''' absent, and an empty string for empty input: "HOST\INST" gives "HOST". Each character is
    ''' compared with the separator string, so a separator longer than one character never matches.
    ''' </summary>
    Public Function PrimaDelCarattere(ByVal StringaCompleta As String, ByVal CarattereSeparatore As String) As String
        Dim Indice As Integer
        Dim StringaRitorno As String = ""

        Dim CarattereAnalizzato As String = ""

        For Indice = 1 To Len(StringaCompleta)
            CarattereAnalizzato = Mid(StringaCompleta, Indice, 1)
            If CarattereAnalizzato = CarattereSeparatore Then
                Exit For
            Else
                StringaRitorno = StringaRitorno & CarattereAnalizzato
            End If
        Next Indice

        Return StringaRitorno
    End Function

    ''' <summary>
    ''' Scans from the end and returns the characters after the last separator, or an empty string
    ''' when there is none: "HOST\INST" gives "INST" and "A\B\C" gives "C".
    ''' </summary>
    Public Function DopoDelCarattere(ByVal StringaCompleta As String, ByVal CarattereSeparatore As String) As String
        Dim Indice As Integer
        Dim StringaRitorno As String = ""

        Dim CarattereAnalizzato As String = ""
        Dim SwFound As Boolean = False

        For Indice = Len(StringaCompleta) To 1 Step -1
            CarattereAnalizzato = Mid(StringaCompleta, Indice, 1)
            If CarattereAnalizzato <> CarattereSeparatore Then
                StringaRitorno = CarattereAnalizzato & StringaRitorno
            Else
                SwFound = True
                Exit For
            End If
        Next Indice

        ' Gestione della segnalazione di errore se non trovo il carattere specificato in parametro
        If Not SwFound Then
            StringaRitorno = ""
        End If

        Return StringaRitorno
    End Function

    Private Sub ButtonClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Restores the connector's preferred port after confirmation, the same value used when the
    ''' connector is not configured.
    ''' </summary>
    Private Sub ButtonResetTCPPort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonResetTCPPort.Click
        If MsgBox(My.Resources.Vuoi_resettare_la_porta_TCP_con_il_valore_predefinito, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            UpDownTCPPort.Value = LocalMetadata_internal.PreferredTCPPort
        End If
    End Sub

    Private Sub ButtonResetRequiresClientsPreApprovation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonResetRequiresClientsPreApprovation.Click
        If MsgBox(My.Resources.Vuoi_ripristinare_il_valore_predefinito_per_questa_impostazione, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' Setting Checked here raises CheckedChanged; since the value now equals the preferred
            ' one, no warning appears, but the one-shot flag is set if it was still unset.
            CheckBoxRichiediLaPreApprovazioneDegliOggetti.Checked = LocalMetadata_internal.PreferredValueForRequiresClientsPreApprovation
        End If
    End Sub

    ''' <summary>
    ''' Warns at most once per dialog, and only when the first user change leaves the box different
    ''' from the preferred value. With a preferred value of True, unchecking shows the warning; if
    ''' the first change instead returns the box to its preferred state, no warning appears and
    ''' later changes stay silent.
    ''' </summary>
    Private Sub CheckBoxRichiediLaPreApprovazioneDegliOggetti_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxRichiediLaPreApprovazioneDegliOggetti.CheckedChanged
        If Not SwFormInCaricamento_internal Then
            If Not SwPrimoAvvisoRichiediPreapprovazioneMostrato_internal Then
                ' Impedisco che appaia più di una volta l'avviso di stato non predefinito per la preapprovazione
                SwPrimoAvvisoRichiediPreapprovazioneMostrato_internal = True

                If CheckBoxRichiediLaPreApprovazioneDegliOggetti.Checked <> LocalMetadata_internal.PreferredValueForRequiresClientsPreApprovation Then
                    MsgBox(My.Resources.Per_quanto_il_connettore_consenta_di_modificare_questa_configurazione_le_sue_impostazioni_predefinite_sono_differenti_Si_prega_di_considerare_attentamente_le_implicazioni_di_questo_tipo_di_configurazione_facendo_riferimento_alla_documentazione_fornita_con_il_connettore_stesso, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                End If
            End If
        End If
    End Sub
End Class
