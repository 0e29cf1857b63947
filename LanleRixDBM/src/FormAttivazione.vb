' Runs a wizard dialog that activates a LanleRix database on a SQL Server instance with an
' activation key file. The caller enters through ShowDialogConDati, which stores the database
' version, fills the server and database boxes, tries to start the local WMI service and shows the
' form modally. The Avanti and Indietro buttons move through the panels by switching on
' PanelCorrente: splash, server connection, database and key, summary, then progress. The
' connection step builds IstanzaCorrente, which the database check, the key dialogs and the
' activation all read afterwards. ButtonOK runs Attiva30 or Attiva35, chosen by database version,
' on its first click and closes the form on its second.
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports System.IO

Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Public Class FormAttivazione

#Region "Variabili rentador"
    ''' <summary>
    ''' Holds the date format given by the caller. It is only forwarded to
    ''' FormMostraChiaveAttivazione whenever the key is shown or validated.
    ''' </summary>
    Private FormatoDataInterno As String = ""

    ''' <summary>
    ''' Makes ButtonOK work in two states. On the first click it runs the activation, and on any
    ''' later click it closes the form with RiavviaViaStandard.
    ''' </summary>
    Private SwEsecuzioneTaskLanciata As Boolean = False
    ''' <summary>
    ''' Keeps the "select the key" warning to one showing per dialog. On later Avanti clicks with a
    ''' wrong path, the file browser opens directly.
    ''' </summary>
    Private SwAvvisoDiSelezioneChiaveMostrato As Boolean = False
    ''' <summary>
    ''' Set only from the Boolean returned by the key dialog in SfogliaFileAttivazione.
    ''' VisualizzaPanelNomeDataBaseEChiaveLicenza reads it to decide whether Avanti starts enabled.
    ''' </summary>
    Private SwChiaveCaricataValida As Boolean = False

    ''' <summary>
    ''' Built only when the connection step reads a non-zero server version. DataBaseDaAttivare,
    ''' SfogliaFileAttivazione, the show-key button and ButtonOK all dereference it, so those paths
    ''' need that step done first.
    ''' </summary>
    Private IstanzaCorrente As OggettoIstanzaSQL

    ''' <summary>
    ''' Handed to the Attiva30 constructor in ButtonOK_Click. The 3.5 counterpart below goes to
    ''' Attiva35.
    ''' </summary>
    Private OggettiDatabase30 As New OggettiDatabase30
    Private OggettiDatabase35 As New OggettiDatabase35

    ''' <summary>
    ''' Starts at 0.0 and is passed to every FormMostraChiaveAttivazione call. Nothing in this form
    ''' assigns it afterwards.
    ''' </summary>
    Private VersioneChiaveAttivazioneCorrente As New System.Version(0, 0)
    ''' <summary>
    ''' Set only by ShowDialogConDati. It drives the title in Load and the choice of activator in
    ''' ButtonOK_Click.
    ''' </summary>
    Private VersioneDataBaseCorrente As System.Version

    ''' <summary>
    ''' Filled from the server box by RitornaNomeServer and RitornaNomeIstanza. An empty instance
    ''' name selects the default-instance form of the OggettoIstanzaSQL constructor.
    ''' </summary>
    Private NomeServerRemoto As String = ""
    Private NomeIstanzaRemota As String = ""
    ''' <summary>
    ''' A value of 0.0.0 is read as "no valid SQL Server reached", and the wizard stays on the
    ''' connection panel.
    ''' </summary>
    Private VersioneServerSQLRemoto As System.Version
    Private PiattaformaServerSQLRemoto As String
    ''' <summary>
    ''' X64 only when the platform string is exactly "64bit". Any other text, including an empty
    ''' one, gives X86.
    ''' </summary>
    Private TipoArchitetturaServerSQL As TipoArchitetturaSQLServer

    Private StringaPercorsoLocale As String
    Private StringaPercorsoRete As String
    Private ValoreRitorno As RitornoFinestra
    Private PanelCorrente As TipoPanel
    Private SwClusterSQL As Boolean = False
    Private NomeServerVirtuale As String = ""
    Private NomeNodoA As String = ""
    Private NomeNodoB As String = ""
    Private ListaIstanzeSQL As New ArrayList
    Private ListaIstanzeSQL32bit As New ArrayList
    Private ListaIstanzeSQL64bit As New ArrayList

    Private SwDataBaseLanleRixInstallato As Boolean = False
    Private SwDataBaseLanleRixLicenziato As Boolean = False
    Private SwLanleRixConLicenziato As Boolean = False
    Private SwBrariDexLicenziato As Boolean = False
    ''' <summary>
    ''' Set when reading the Windows domain and user name throws during Load. The form then shows an
    ''' error and closes.
    ''' </summary>
    Private SwErroreProtezioneFramework As Boolean = False

    ''' <summary>
    ''' Updated untrimmed on every keystroke and replaced by the trimmed text on Avanti. It is
    ''' cleared after an activation run that returns 0.
    ''' </summary>
    Private NomeDataBaseDaAttivare As String = ""
    ''' <summary>
    ''' A trimmed copy of the key path, taken on Avanti from the database panel. ButtonOK_Click
    ''' passes the text box content to the activators, not this field.
    ''' </summary>
    Private PercorsoChiaveAttivazione As String = ""
#End Region

#Region "Gestione form"
    Public Function ShowDialogConDati(NomeServerIstanza As String, NomeDataBase As String, VersioneDataBase As System.Version, VersioneLanleRixConsole As System.Version, FormatoData As String) As RitornoFinestra
        ' Set before the beta check, so the path that never shows the dialog also returns RiavviaViaRidotta.
        ValoreRitorno = RitornoFinestra.RiavviaViaRidotta
        ' Stored even on the beta path, where the dialog is never shown.
        FormatoDataInterno = FormatoData
        ' A non-zero Revision marks a beta console. The dialog is not shown and the value set
        ' above is returned.
        If VersioneLanleRixConsole.Revision > 0 Then
            'Console beta non azzerata come revision
            MsgBox(My.Resources.L_attivazione_del_database_di_LanleRix_è_disattivata_nelle_versioni_beta_di_LanleRix_Console, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            ' Must be assigned before ShowDialog, because Load builds the title from Major, Minor
            ' and Build of this value.
            VersioneDataBaseCorrente = VersioneDataBase

            TextBoxNomeServerRemoto.Text = NomeServerIstanza
            TextBoxNomeDataBase.Text = NomeDataBase

            'Parte per l'avvio dei servizi WMI
            ServiceControllerSQLService.MachineName = "."
            ' "." points both controllers at the local machine.
            ServiceControllerWMI.MachineName = "."
            'Avvio dei servizi WMI locali
            ' Start throws if the service is already running or cannot be started. That is ignored
            ' and the dialog is shown anyway.
            Try
                ServiceControllerWMI.ServiceName = "winmgmt"
                'Avvio del servizio WMI locale
                ServiceControllerWMI.Start()
            Catch
            End Try

            ' Blocks until the form closes. By then ButtonOK may have changed ValoreRitorno to
            ' RiavviaViaStandard.
            Me.ShowDialog()
        End If
        Return (Me.ValoreRitorno)
    End Function

    ''' <summary>
    ''' Localizes texts, sets the tab order and reads the current user. It ends on the splash panel,
    ''' unless the user identity cannot be read.
    ''' </summary>
    Private Sub FormAttivazione_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim ObjRegistry As New ChiaviRegistro
        Dim PosizioneCorrente As Integer
        Dim TitoloPagina As String = ""

        GlobalizzaControlli()
        ' With DialogResult None, clicking OK or Annulla does not end the modal dialog by itself.
        ' The handlers decide when to call Close.
        ButtonAnnulla.DialogResult = DialogResult.None
        ButtonOK.DialogResult = DialogResult.None

        LabelNomeServerRemoto.BackColor = Color.Transparent
        LabelUtenteCorrente.BackColor = Color.Transparent
        LabelNomeDataBase.BackColor = Color.Transparent
        LabelPercorsoChiaveAttivazione.BackColor = Color.Transparent

        'Svuota la label di ogni gruppo
        GroupBoxSplash.Text = ""
        GroupBoxNomeDataBase.Text = ""
        GroupBoxConnessione.Text = ""
        GroupBoxAttivazione.Text = ""
        GroupBoxAvvioInstallazione.Text = ""

        ' Build is shown as the service pack. 3.5.2 gives "LanleRix 3.5 (SP2)" and 3.5.0 gives
        ' "LanleRix 3.5".
        TitoloPagina = "LanleRix " & VersioneDataBaseCorrente.Major & "." & VersioneDataBaseCorrente.Minor
        If VersioneDataBaseCorrente.Build = 0 Then
            LabelVersione.Text = TitoloPagina
        Else
            LabelVersione.Text = TitoloPagina & " (SP" & VersioneDataBaseCorrente.Build & ")"
        End If

        ' Initial value for the key path, used as the starting folder of the file browser. It also
        ' fails the extension test on Avanti, so the browser opens.
        TextBoxPercorsoChiaveAttivazione.Text = "C:\"

        ' Tab order is numbered in sequence, fields first and buttons after. A new control must be
        ' slotted in by shifting the later numbers.
        PosizioneCorrente = 0
        TextBoxNomeServerRemoto.TabIndex = PosizioneCorrente
        PosizioneCorrente += 1

        TextBoxUtenteCorrente.TabIndex = PosizioneCorrente
        PosizioneCorrente += 1
        TextBoxNomeDataBase.TabIndex = PosizioneCorrente
        PosizioneCorrente += 1
        TextBoxPercorsoChiaveAttivazione.TabIndex = PosizioneCorrente
        PosizioneCorrente += 1
        ButtonSfoglia.TabIndex = PosizioneCorrente
        PosizioneCorrente += 1
        ButtonMostraChiaveAttivazione.TabIndex = PosizioneCorrente

        PosizioneCorrente += 1
        ButtonHelp.TabIndex = PosizioneCorrente
        PosizioneCorrente += 1
        ButtonIndietro.TabIndex = PosizioneCorrente
        PosizioneCorrente += 1
        ButtonAvanti.TabIndex = PosizioneCorrente
        PosizioneCorrente += 1
        ButtonOK.TabIndex = PosizioneCorrente
        PosizioneCorrente += 1
        ButtonAnnulla.TabIndex = PosizioneCorrente

        Try
            ' The user name is only displayed. Its failure is treated as a restrictive security
            ' configuration.
            TextBoxUtenteCorrente.Text = Environment.UserDomainName & "\" & Environment.UserName
        Catch Ex1 As Exception
            SwErroreProtezioneFramework = True
        End Try
        If SwErroreProtezioneFramework Then
            MsgBox(My.Resources.Alcune_configurazioni_di_protezione_di_Microsoft_Framework_impediscono_a_questo_programma_di_continuare_Impostare_un_livello_di_attendibilità_maggiore_per_questa_applicazione_dalla_console_di_configurazione_di_Microsoft_Framework, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ' Closing inside Load. Exit Sub keeps VisualizzaPanelSplash from running on a closing
            ' form.
            Me.Close()
            Exit Sub
        End If
        VisualizzaPanelSplash()
    End Sub

    ''' <summary>
    ''' Loads every visible caption from the resources, so it must run before any panel is shown.
    ''' Columns 0 and 1 of the grid are the step and result columns that ButtonSalva writes out.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Attivazione_guidata_database
        LabelDescrizioneTask.Text = My.Resources.Attivazione_guidata_database

        LabelInizio.Text = My.Resources.Inizio
        LabelSplashSpiegazione.Text = My.Resources.La_procedura_attiverà_il_database_con_la_chiave_di_attivazione_fornita_da_LogiXtica

        LabelConnessione.Text = My.Resources.Connessione
        ' The label shows the expected "server\instance" form that the connection step splits.
        LabelNomeServerRemoto.Text = My.Resources.Nome_server & "\" & My.Resources.Nome_istanza
        LabelElencoTask.Text = My.Resources.Attivazione_in_corso & " ..."
        DataGridViewElencoComandi.Columns(0).HeaderText = My.Resources.Passo
        DataGridViewElencoComandi.Columns(1).HeaderText = My.Resources.Risultato

        LabelAttivazione.Text = My.Resources.Avvio_attivazione
        LabelAvvioInstallazioneSpiegazione.Text = My.Resources.Tutti_i_dati_per_l_attivazione_del_database_sono_stati_raccolti
        LabelAvvioInstallazioneNotaFinale.Text = My.Resources.Premere_OK_per_completare_l_attivazione

        LabelChiaveAttivazione.Text = My.Resources.Chiave_attivazione
        LabelNomeDataBase.Text = My.Resources.Database_da_attivare
        LabelUtenteCorrente.Text = My.Resources.Utente_corrente
        LabelPercorsoChiaveAttivazione.Text = My.Resources.Percorso_chiave_attivazione
        ButtonMostraChiaveAttivazione.Text = My.Resources.Mostra_chiave
        ButtonIndietro.Text = "< " & My.Resources.Indietro
        ButtonAvanti.Text = My.Resources.Avanti & " >"
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    ''' <summary>
    ''' Only the connection, database and summary panels have a previous step. The other cases do
    ''' nothing.
    ''' </summary>
    Private Sub ButtonIndietro_Click(sender As System.Object, e As System.EventArgs) Handles ButtonIndietro.Click
        Select Case PanelCorrente
            Case TipoPanel.SPLASH
            Case TipoPanel.CONNESSIONE_SERVER
                VisualizzaPanelSplash()
            Case TipoPanel.NOME_DATABASE
                ' Avanti may have been disabled on the database panel, and
                ' VisualizzaPanelConnessioneServer does not enable it, so it is turned on here.
                ButtonAvanti.Enabled = True
                VisualizzaPanelConnessioneServer()
            Case TipoPanel.AVVISO_LICENZA_NECESSARIA
            Case TipoPanel.RIEPILOGO_FINALE
                VisualizzaPanelNomeDataBaseEChiaveLicenza()
                ' Runs after the panel routine, which sets Avanti from SwChiaveCaricataValida.
                ' These two lines override that result: OK goes off and Avanti always comes back
                ' on.
                ButtonOK.Enabled = False
                ButtonAvanti.Enabled = True
            Case TipoPanel.BACKUP
            Case TipoPanel.PROGRESSO_OPERAZIONI
            Case TipoPanel.NOMI_FILE_DI_BACKUP
        End Select
    End Sub

    ''' <summary>
    ''' Each panel either validates and moves forward or shows a message and stays where it is. The
    ''' wait cursor is reset at the end.
    ''' </summary>
    Private Sub ButtonAvanti_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAvanti.Click
        Me.TopMost = False
        'Cambia il puntatore del mouse
        Me.Cursor = Cursors.WaitCursor

        Select Case PanelCorrente
            Case TipoPanel.SPLASH
                VisualizzaPanelConnessioneServer()

            Case TipoPanel.CONNESSIONE_SERVER
                ' A blank server box never reaches SQL Server and shows the same error as a failed
                ' connection.
                If Trim(TextBoxNomeServerRemoto.Text) <> "" Then
                    'Verifica che l'istanza remota sia un'istanza SQL Server
                    NomeServerRemoto = RitornaNomeServer(Trim(TextBoxNomeServerRemoto.Text))
                    NomeIstanzaRemota = RitornaNomeIstanza(Trim(TextBoxNomeServerRemoto.Text))
                    ' The version read tells whether the name points at a reachable SQL Server
                    ' instance. Version 0.0.0 is the failure result.
                    VersioneServerSQLRemoto = ServerSQLLeggiVersioneServerSQL(NomeServerRemoto, NomeIstanzaRemota, True, "", "")
                    If VersioneServerSQLRemoto <> New System.Version(0, 0, 0) Then
                        'Caso istanza SQL Server standalone o cluster dove si è attivi sul nodo attivo.
                        PiattaformaServerSQLRemoto = ServerSQLLeggiPiattaformaServerSQL(NomeServerRemoto, NomeIstanzaRemota, True, "", "")
                        If PiattaformaServerSQLRemoto = "64bit" Then
                            TipoArchitetturaServerSQL = TipoArchitetturaSQLServer.X64
                        Else
                            TipoArchitetturaServerSQL = TipoArchitetturaSQLServer.X86
                        End If

                        'Caso server standalone
                        If Trim(NomeIstanzaRemota) = "" Then
                            'Caso installazioni locali
                            IstanzaCorrente = New OggettoIstanzaSQL(True, False, NomeServerRemoto, "", "", "", "", "", "", "", "", "", "", "", VersioneServerSQLRemoto, TipoArchitetturaServerSQL, True, "", "")
                        Else
                            'Caso installazioni locali e remote
                            IstanzaCorrente = New OggettoIstanzaSQL(False, False, NomeServerRemoto, NomeIstanzaRemota, "", "", "", "", "", "", "", "", "", "", VersioneServerSQLRemoto, TipoArchitetturaServerSQL, True, "", "")
                        End If
                        ' Shown only after IstanzaCorrente exists, since the database check on the
                        ' next panel connects through it.
                        VisualizzaPanelNomeDataBaseEChiaveLicenza()

                    Else
                        MsgBox(My.Resources.Impossibile_proseguire_Manca_una_connessione_valida_a_Microsoft_SQL_Server, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Else
                    MsgBox(My.Resources.Impossibile_proseguire_Manca_una_connessione_valida_a_Microsoft_SQL_Server, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Case TipoPanel.NOME_DATABASE
                ' Snapshots of the two boxes, taken before validation, so the checks and the later
                ' steps use trimmed values.
                NomeDataBaseDaAttivare = Trim(TextBoxNomeDataBase.Text)
                PercorsoChiaveAttivazione = Trim(TextBoxPercorsoChiaveAttivazione.Text)

                ' The database is checked first. The key path is examined only if the database
                ' exists and its version is readable.
                If DataBaseDaAttivare(NomeDataBaseDaAttivare) Then
                    ' A case-insensitive test on the last three characters. "D:\keys\a.lxk"
                    ' passes; the default "C:\" yields "C:\" and falls to the browser branch.
                    If UCase(Microsoft.VisualBasic.Right(Trim(PercorsoChiaveAttivazione), 3)) = "DLL" Or UCase(Microsoft.VisualBasic.Right(Trim(PercorsoChiaveAttivazione), 3)) = "LXK" Then
                        If My.Computer.FileSystem.FileExists(PercorsoChiaveAttivazione) Then
                            VisualizzaPanelRiepilogoFinaleAttivazione()
                            ' The summary routine enables Avanti, and this line then disables it.
                            ' The order matters, because only OK should proceed from the summary.
                            ButtonOK.Enabled = True
                            ButtonAvanti.Enabled = False
                        Else
                            MsgBox(My.Resources.La_chiave_specificata_nel_percorso_non_è_stata_trovata, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    Else
                        If SwAvvisoDiSelezioneChiaveMostrato = False Then
                            SwAvvisoDiSelezioneChiaveMostrato = True
                            MsgBox(My.Resources.Selezionare_la_chiave_di_attivazione_del_database, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                        End If
                        ' After browsing, the user must press Avanti again. The key dialog result
                        ' has already set whether Avanti is enabled.
                        SfogliaFileAttivazione()
                    End If
                Else
                    ' Also reached when the connection to master or the count query fails.
                    ' DataBaseDaAttivare has already shown that error.
                    MsgBox(My.Resources.Il_database_specificato_non_esiste_o_non_è_un_database_LanleRix_della_versione_richiesta, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Case TipoPanel.AVVISO_LICENZA_NECESSARIA
            Case TipoPanel.BACKUP

            Case TipoPanel.RIEPILOGO_FINALE

        End Select
        'Cambia il puntatore del mouse
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Each Visualizza routine sets PanelCorrente, which the Avanti and Indietro handlers switch
    ''' on. Each routine shows exactly one of the five group boxes.
    ''' </summary>
    Public Sub VisualizzaPanelSplash()
        PanelCorrente = TipoPanel.SPLASH
        GroupBoxSplash.Visible = True
        GroupBoxConnessione.Visible = False
        GroupBoxNomeDataBase.Visible = False
        GroupBoxAvvioInstallazione.Visible = False
        GroupBoxAttivazione.Visible = False

        ButtonIndietro.Enabled = False
        ButtonAvanti.Enabled = True
        ' AcceptButton lets Enter trigger Avanti from this panel.
        Me.AcceptButton = ButtonAvanti
        ButtonAvanti.Select()
    End Sub

    Public Sub VisualizzaPanelConnessioneServer()
        PanelCorrente = TipoPanel.CONNESSIONE_SERVER
        GroupBoxSplash.Visible = False
        GroupBoxConnessione.Visible = True
        GroupBoxNomeDataBase.Visible = False
        GroupBoxAvvioInstallazione.Visible = False
        GroupBoxAttivazione.Visible = False

        ButtonIndietro.Enabled = True
        ' Avanti is left as it was. The caller, ButtonIndietro, enables it when coming back from
        ' the database panel.
        Me.AcceptButton = ButtonAvanti
        TextBoxNomeServerRemoto.Select()
    End Sub

    Public Sub VisualizzaPanelNomeDataBaseEChiaveLicenza()
        Dim FinestraPercorsoChiaveAttivazione As New FormMostraChiaveAttivazione

        PanelCorrente = TipoPanel.NOME_DATABASE
        GroupBoxSplash.Visible = False
        GroupBoxConnessione.Visible = False
        GroupBoxNomeDataBase.Visible = True
        GroupBoxAvvioInstallazione.Visible = False
        GroupBoxAttivazione.Visible = False

        ButtonIndietro.Enabled = True
        ' Avanti is enabled only once a loaded key has been accepted by the key dialog. Until
        ' then, Sfoglia is the way forward.
        If SwChiaveCaricataValida Then
            ButtonAvanti.Enabled = True
        Else
            ButtonAvanti.Enabled = False
        End If
        Me.AcceptButton = ButtonAvanti
        TextBoxNomeDataBase.Select()
    End Sub

    Public Sub VisualizzaPanelRiepilogoFinaleAttivazione()
        PanelCorrente = TipoPanel.RIEPILOGO_FINALE
        GroupBoxSplash.Visible = False
        GroupBoxConnessione.Visible = False
        GroupBoxNomeDataBase.Visible = False
        GroupBoxAvvioInstallazione.Visible = True
        GroupBoxAttivazione.Visible = False

        ButtonIndietro.Enabled = True
        ' Avanti is enabled here, but the Avanti handler disables it right after the call. Enter
        ' triggers OK from this panel.
        ButtonAvanti.Enabled = True
        Me.AcceptButton = ButtonOK
    End Sub

    Public Sub VisualizzaPanelProgressoInstallazione()
        PanelCorrente = TipoPanel.PROGRESSO_OPERAZIONI
        GroupBoxSplash.Visible = False
        GroupBoxConnessione.Visible = False
        GroupBoxNomeDataBase.Visible = False
        GroupBoxAvvioInstallazione.Visible = False
        GroupBoxAttivazione.Visible = True

        ' All navigation is disabled while the activation runs. ButtonOK_Click enables OK again
        ' when the run ends.
        ButtonIndietro.Enabled = False
        ButtonAvanti.Enabled = False
        ButtonOK.Enabled = False
        ButtonAnnulla.Enabled = False
        Me.AcceptButton = ButtonOK
    End Sub

    Private Sub ButtonSfoglia_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSfoglia.Click
        SfogliaFileAttivazione()
    End Sub

    ''' <summary>
    ''' Opens the file browser starting from the current key path and writes the chosen file into
    ''' the box. Only non-.dll files are validated through FormMostraChiaveAttivazione.
    ''' </summary>
    Public Sub SfogliaFileAttivazione()
        Dim FinestraSfogliaAttivazione As New OpenFileDialog
        Dim FinestraPercorsoChiaveAttivazione As New FormMostraChiaveAttivazione

        FinestraSfogliaAttivazione.InitialDirectory = TextBoxPercorsoChiaveAttivazione.Text
        ' The .lxk filter is listed first, so the browser opens showing only .lxk files.
        FinestraSfogliaAttivazione.Filter = My.Resources.File_attivazione_di_LanleRix & " (*.lxk)|*.lxk|" & My.Resources.Tutti_i_file & " (*.*)|*.*"
        If FinestraSfogliaAttivazione.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextBoxPercorsoChiaveAttivazione.Text = FinestraSfogliaAttivazione.FileName
            'Verifica se selezionata la chiave WEB tramite WebService
            If UCase(Microsoft.VisualBasic.Right(Trim(TextBoxPercorsoChiaveAttivazione.Text), 4)) = ".DLL" Then
                ButtonMostraChiaveAttivazione.Enabled = False
            Else
                ButtonMostraChiaveAttivazione.Enabled = True
                ' The Boolean returned by the key dialog decides validity. It receives the
                ' database name currently typed, kept up to date by TextChanged, and needs
                ' IstanzaCorrente from the connection step.
                If FinestraPercorsoChiaveAttivazione.ShowDialogConDati(VersioneChiaveAttivazioneCorrente, VersioneDataBaseCorrente, TextBoxPercorsoChiaveAttivazione.Text, IstanzaCorrente.NomeServerCompleto, NomeDataBaseDaAttivare, FormatoDataInterno) Then
                    SwChiaveCaricataValida = True
                    ButtonAvanti.Enabled = True
                Else
                    SwChiaveCaricataValida = False
                    ButtonAvanti.Enabled = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads the program folder into Percorso by reference. The folder is joined to the help file
    ''' name with no separator added.
    ''' </summary>
    Private Sub ButtonHelp_Click(sender As System.Object, e As System.EventArgs) Handles ButtonHelp.Click
        Dim HelpFramework As New Help35
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(30S)
        Dim Percorso As String = ""

        'NB ha senso usare lo shortcuttext solo per valori HelpContext preceduti dal simbolo &, quindi negativi
        If LeggiChiaveGarbeVoCartellaProgrammi(Percorso) Then
            ModuliComuni.ShowHelp(Me, Percorso & HelpFramework.HelpFile, CStr(HelpNavigator.Topic), HelpFramework.TPConsoleDatabaseAttivazioneDataBase)
        Else
            MsgBox(My.Resources.La_guida_in_linea_non_è_stata_trovata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Only Yes closes the form. ValoreRitorno is not touched here, so it stays at
    ''' RiavviaViaRidotta.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(sender As System.Object, e As System.EventArgs) Handles ButtonAnnulla.Click
        If MsgBox(My.Resources.Vuoi_annullare_questa_procedura, MsgBoxStyle.Critical + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Exports the step grid as text, one line per row, with visible cells separated by tabs.
    ''' </summary>
    Private Sub ButtonSalva_Click(sender As System.Object, e As System.EventArgs) Handles ButtonSalva.Click
        Dim FinestraDiDialogo As New SaveFileDialog
        Dim SavedFile As Stream
        Dim ScriveFile As StreamWriter

        'Filtra solo i file .txt
        FinestraDiDialogo.DefaultExt = "txt"
        FinestraDiDialogo.Filter = My.Resources.Tutti_i_file & " (*.*)|*.*|" & My.Resources.File_TXT & " (*.txt)|*.txt"
        ' FilterIndex is 1-based, so 2 preselects the *.txt entry.
        FinestraDiDialogo.FilterIndex = 2
        FinestraDiDialogo.RestoreDirectory = True

        'Mostra la finestra di dialogo che permette di salvare il file.
        If FinestraDiDialogo.ShowDialog() = DialogResult.OK Then
            ' The grid is shortened while the progress bar is visible and set back after the file
            ' is written.
            DataGridViewElencoComandi.Height = 114
            ProgressBarStatoInstallazione.Value = 0
            ProgressBarStatoInstallazione.Visible = True

            SavedFile = FinestraDiDialogo.OpenFile()
            ScriveFile = New StreamWriter(SavedFile)
            If ScriveFile IsNot Nothing Then
                Dim I As Integer, J As Integer

                ProgressBarStatoInstallazione.Maximum = DataGridViewElencoComandi.Rows.Count - 1
                For I = 0 To DataGridViewElencoComandi.Rows.Count - 1
                    ProgressBarStatoInstallazione.Value = I
                    For J = 0 To DataGridViewElencoComandi.Columns.Count - 1
                        ' Every column but the last writes its value followed by a tab when
                        ' visible. The last column writes its value if visible and always ends the
                        ' line. Two visible columns "Step" and "OK" give "Step<tab>OK".
                        If J < DataGridViewElencoComandi.Columns.Count - 1 Then
                            If DataGridViewElencoComandi.Columns(J).Visible Then
                                ScriveFile.Write(DataGridViewElencoComandi(J, I).Value.ToString & vbTab)
                            End If
                        Else
                            If DataGridViewElencoComandi.Columns(J).Visible Then ScriveFile.Write(DataGridViewElencoComandi(J, I).Value.ToString)
                            ScriveFile.WriteLine("")
                        End If
                    Next
                Next
                ' Closing the writer flushes the text and closes the stream that OpenFile
                ' returned.
                ScriveFile.Close()
                MsgBox(My.Resources.File_salvato_correttamente, MsgBoxStyle.Information, My.Resources.Salvataggio_elenco)
                DataGridViewElencoComandi.Height = 143
                ProgressBarStatoInstallazione.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both activators are built on every click, including the closing one. Only the one that
    ''' matches the database version is run.
    ''' </summary>
    Private Sub ButtonOK_Click(sender As System.Object, e As System.EventArgs) Handles ButtonOK.Click
        Dim Attiva30 As Attiva30 = New Attiva30(IstanzaCorrente.NomeServerCompleto, NomeDataBaseDaAttivare, ConnectionTimeOut, TextBoxPercorsoChiaveAttivazione.Text, DataGridViewElencoComandi, ProgressBarStatoInstallazione, IstanzaCorrente, OggettiDatabase30)
        Dim Attiva35 As Attiva35 = New Attiva35(IstanzaCorrente.NomeServerCompleto, NomeDataBaseDaAttivare, ConnectionTimeOut, TextBoxPercorsoChiaveAttivazione.Text, DataGridViewElencoComandi, ProgressBarStatoInstallazione, IstanzaCorrente, OggettiDatabase35)

        ' The first click runs the activation. Any later click, when the button reads Chiudi,
        ' takes the Else branch.
        If SwEsecuzioneTaskLanciata = False Then
            SwEsecuzioneTaskLanciata = True
            VisualizzaPanelProgressoInstallazione()

            ProgressBarStatoInstallazione.Value = 0
            ProgressBarStatoInstallazione.Visible = True

            ' Select Case compares Version objects. 2.9 falls into the first case, 3.0.2 runs
            ' Attiva30, 3.5.0 runs Attiva35, and 3.5.2 reaches Case Else.
            Select Case VersioneDataBaseCorrente
                Case Is < New System.Version(3, 0, 1)
                    MsgBox(My.Resources.LanleRix_Console_non_contiene_le_informazioni_per_attivare_un_database_di_questa_versione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    ' Close does not stop this handler. The lines after End Select still run on
                    ' the closing form.
                    Me.Close()
                Case New System.Version(3, 0, 1) To New System.Version(3, 0, 3)
                    ' EseguiAttivazione is called twice. The value returned by the True call
                    ' becomes the progress bar maximum, and the False call performs the run.
                    ProgressBarStatoInstallazione.Maximum = Attiva30.EseguiAttivazione(True, VersioneDataBaseCorrente)
                    ' A return of 0 clears the stored database name.
                    If Attiva30.EseguiAttivazione(False, VersioneDataBaseCorrente) = 0 Then
                        NomeDataBaseDaAttivare = ""
                    End If
                Case New System.Version(3, 5, 0)
                    ProgressBarStatoInstallazione.Maximum = Attiva35.EseguiAttivazione(True, VersioneDataBaseCorrente)
                    If Attiva35.EseguiAttivazione(False, VersioneDataBaseCorrente) = 0 Then
                        NomeDataBaseDaAttivare = ""
                    End If
                Case Else
                    MsgBox(My.Resources.LanleRix_Console_non_contiene_le_informazioni_per_attivare_un_database_di_questa_versione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Me.Close()
            End Select
            ProgressBarStatoInstallazione.Visible = False
            DataGridViewElencoComandi.Height = 199

            ' After the run, the grid holds the step results. Salva can export them, and OK turns
            ' into Chiudi for the second click.
            ButtonSalva.Enabled = True
            ButtonOK.Enabled = True
            ButtonOK.Text = My.Resources.Chiudi
            ButtonOK.Select()
        Else
            ' Tells the caller to restart through the standard path, as opposed to the
            ' RiavviaViaRidotta default.
            ValoreRitorno = RitornoFinestra.RiavviaViaStandard
            Me.Close()
        End If
    End Sub

    Private Sub ButtonMostraChiaveAttivazione_Click(sender As System.Object, e As System.EventArgs) Handles ButtonMostraChiaveAttivazione.Click
        Dim FinestraPercorsoChiaveAttivazione As New FormMostraChiaveAttivazione

        ' The Boolean result is ignored, so viewing the key never changes SwChiaveCaricataValida
        ' or Avanti.
        FinestraPercorsoChiaveAttivazione.ShowDialogConDati(VersioneChiaveAttivazioneCorrente, VersioneDataBaseCorrente, TextBoxPercorsoChiaveAttivazione.Text, IstanzaCorrente.NomeServerCompleto, NomeDataBaseDaAttivare, FormatoDataInterno)
    End Sub

    Private Sub TextBoxNomeDataBase_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBoxNomeDataBase.TextChanged
        ' Keeps the untrimmed name current, so the key dialogs opened before Avanti get the typed
        ' name.
        NomeDataBaseDaAttivare = TextBoxNomeDataBase.Text
    End Sub

    ''' <summary>
    ''' Connects to master with Windows or SQL login, as IstanzaCorrente records, and counts the
    ''' databases whose name matches case-insensitively. It returns True only when the database
    ''' exists and SP.VersioneDataBaseLeggibile accepts it. An open or query failure is shown in a
    ''' message box and returns False.
    ''' </summary>
    Friend Function DataBaseDaAttivare(NomeDataBase As String) As Boolean
        Dim ConnessioneAMaster As SqlConnection
        Dim ErroreDiConnessioneAMaster As Boolean, ErroreComandoCaricaListaDatabase As Boolean
        Dim DescrizioneErrore As String = ""
        Dim ComandoCaricaListaDatabase As SqlCommand
        Dim ReaderComandoCaricaListaDatabase As SqlDataReader = Nothing
        Dim QueryDaLanciare As String = ""
        Dim SwDataBaseEsistente As Boolean = False
        Dim SwDataBaseAttivabile As Boolean = False
        Dim SP As SP

        If (IstanzaCorrente.SwConnessioneTrusted) Then
            SP = New SP(ConnectionTimeOut)
        Else
            SP = New SP(ConnectionTimeOut, IstanzaCorrente.NomeUtenteSQL, IstanzaCorrente.PasswordUtenteSQL)
        End If

        'Apre la connessione a Master
        ConnessioneAMaster = New SqlConnection(SP.StringaConnessione(IstanzaCorrente.NomeServerCompleto, "master"))
        Try
            ConnessioneAMaster.Open()
        Catch Ex1 As Exception
            ErroreDiConnessioneAMaster = True
            DescrizioneErrore = Ex1.Message
        End Try
        If ErroreDiConnessioneAMaster = False Then
            'Non ci sono stati errori, quindi conta i database con il nome richiesto
            QueryDaLanciare = "select count(*)"
            QueryDaLanciare = QueryDaLanciare & " " & "from sys.databases"
            QueryDaLanciare = QueryDaLanciare & " " & "where upper(" & "name) = " & "@NomeDataBase"
            ComandoCaricaListaDatabase = New SqlCommand(QueryDaLanciare, ConnessioneAMaster)
            ' Both sides are upper-cased, so "lanlerix" matches a database named "LanleRix".
            ' Appending "" ensures a String, never Nothing, is bound to the parameter.
            ComandoCaricaListaDatabase.Parameters.AddWithValue("@NomeDataBase", UCase(NomeDataBase) & "")
            Try
                ReaderComandoCaricaListaDatabase = ComandoCaricaListaDatabase.ExecuteReader
            Catch Ex1 As Exception
                ErroreComandoCaricaListaDatabase = True
                DescrizioneErrore = Ex1.Message
            End Try
            If ErroreComandoCaricaListaDatabase = False Then
                With ReaderComandoCaricaListaDatabase
                    ' count(*) yields one row, so the Else branch runs only if no row comes back.
                    ' That case is treated as an existing database.
                    If .HasRows Then
                        .Read()
                        ' A count of 0 leaves SwDataBaseAttivabile False, and the version check
                        ' below is skipped.
                        If .GetInt32(0) > 0 Then
                            SwDataBaseEsistente = True
                        Else
                            SwDataBaseEsistente = False
                        End If
                    Else
                        SwDataBaseEsistente = True
                    End If
                    .Close()
                End With
                'Verifica che il database sia di versione leggibile da questo manager
                If SwDataBaseEsistente = True Then
                    If SP.VersioneDataBaseLeggibile(IstanzaCorrente.NomeServerCompleto, NomeDataBase) Then
                        SwDataBaseAttivabile = True
                    Else
                        SwDataBaseAttivabile = False
                    End If
                End If
            Else
                SwDataBaseAttivabile = False
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            ' Closed whether or not the query succeeded. When Open failed, the Else branch below
            ' is taken and there is nothing to close.
            ConnessioneAMaster.Close()
        Else
            SwDataBaseAttivabile = False
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return SwDataBaseAttivabile
    End Function
#End Region

End Class
