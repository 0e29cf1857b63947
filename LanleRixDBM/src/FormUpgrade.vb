Imports System.IO
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni

Public Class FormUpgrade
    Dim FormatoDataInterno As String = ""                   'Variabile per impostare il formale della data
    Dim SwChiaveCaricataValida As Boolean = False           'Vero se è stato caricato un oggetto assembly corretto dalla librerie di DBManager
    Dim SwConcludiUpdateConAggiornamentoLicenza As Boolean = False  'Vero se il processo di aggiornamento deve concludersi con un aggiornamento licenza (disponibile dalla 301 in poi)
    Dim VersioneChiaveAttivazioneSelezionata As New Version(0, 0, 0)        'Versione della chiave di attivazione selezionata da utilizzare per l'output a video della maschera
    Private Const LICENZA_INCOMPATIBILE As Boolean = False
    Private Const LICENZA_OK As Boolean = True
    ''' <summary>
    ''' CHIAVE_VALIDA and CHIAVE_NON_VALIDA must match the image key names set on ImageListBottoni
    ''' in the designer, or the check icon shows no image.
    ''' </summary>
    Private Const CHIAVE_VALIDA As String = "Valido"
    Private Const CHIAVE_NON_VALIDA As String = "Errore"
    Dim SwEsecuzioneTaskLanciata As Boolean = False         'Vero se l'aggiornamento è già stato lanciato
    Dim SwAvvisoLicenzaIncompatibilePrimaVolta As Boolean = True    'Imposta a vero per prevedere la prima volta l'avviso all'utente
    'Dichiarazioni di variabili per le Classi utilizzate
    Private IstanzaCorrente As OggettoIstanzaSQL
    Private CodiceOggetto25 As StoredProcedures.CodiceOggetto25
    ''' <summary>
    ''' Each OggettiDatabase object is passed to the Aggiorna and Attiva objects of the same version
    ''' in ButtonOK_Click.
    ''' </summary>
    Dim OggettiDatabase25 As New OggettiDataBase25
    Private CodiceOggetto30 As StoredProcedures.CodiceOggetto30
    Dim OggettiDatabase30 As New OggettiDatabase30
    Private CodiceOggetto35 As StoredProcedures.CodiceOggetto35
    Dim OggettiDatabase35 As New OggettiDatabase35
    Dim NomeServerRemoto As String = ""
    Dim NomeIstanzaRemota As String = ""
    Dim VersioneServerSQLRemoto As System.Version
    Dim PiattaformaServerSQLRemoto As String
    Dim TipoArchitetturaServerSQL As TipoArchitetturaSQLServer
    Dim StringaPercorsoBackupLocale As String
    Dim StringaPercorsoBackupRete As String
    Dim ValoreRitorno As RitornoFinestra 'Tipo che definisce il valore di ritorno della maschera
    Dim PanelCorrente As TipoPanel     'Variabile che contiene il pannello visualizzato correntemente
    Dim SwPrimaVoltaAvvisoBackupNonEseguito As Boolean = True
    Dim SwPrimaVoltaAvvisoBackupCartellaDiRete As Boolean = True
    Dim SwDataBaseLanleRixInstallato As Boolean = False
    Dim SwDataBaseLanleRixLicenziato As Boolean = False
    Dim SwLanleRixConLicenziato As Boolean = False
    Dim SwBrariDexLicenziato As Boolean = False
    Dim SwErroreProtezioneFramework As Boolean = False      'Variabile che segnala l'errore qualora la classe .Environment non sia accessibile a causa delle configurazioni di sicurezza di Visual Studio
    Dim SwEseguiBackup As Boolean = False  'Vero se l'utente ha scelto di eseguire un backup prima avviare l'esecuzione del processo di aggiornamento
    ''' <summary>
    ''' This is built in ButtonAvanti's backup step and is empty when no backup was chosen.
    ''' </summary>
    Dim PercorsoCompletoFileDiBackup As String = ""

    ''' <summary>
    ''' Reads the newest assembly from the registry and keeps its version for the whole wizard. If
    ''' the registry read fails, only a message is shown and VersioneAssemblyPiùRecente is not set
    ''' here.
    ''' </summary>
    Sub New()
        Dim RegistryManager As New LanleRix.Registry.ChiaviRegistro
        Dim VersioneAssembly As New System.Version(0, 0, 0)
        Dim PercorsoAssembly As String = ""
        Dim NomeInstallerDBManager As String = ""

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Leggi la versione dell'assembly più recente dalle variabili di registro
        If RegistryManager.LeggiChiaveLMSoftwareGarbeVoLanleRixNet(VersioneAssembly, PercorsoAssembly, NomeInstallerDBManager) Then
            PercorsoAssemblyPiùRecente = RecuperaAssemblyPiùRecente(PercorsoAssembly)
            ' LoadFrom loads the file into the process just to read its name. Assemblies loaded
            ' this way stay loaded until the process ends.
            Dim AssemblyPiùRecente As System.Reflection.Assembly = System.Reflection.Assembly.LoadFrom(PercorsoAssemblyPiùRecente)
            VersioneAssemblyPiùRecente = New System.Version(AssemblyPiùRecente.GetName.Version.Major, AssemblyPiùRecente.GetName.Version.Minor, AssemblyPiùRecente.GetName.Version.Build, AssemblyPiùRecente.GetName.Version.MinorRevision)
        Else
            MsgBox(My.Resources.Impossibile_leggere_le_impostazioni_dell_applicazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Entry point of the wizard. It refuses to run when the console version has a positive
    ''' Revision. Version.Revision is -1 when not given, so a three-part console version is
    ''' accepted. It returns ValoreRitorno, which is set to RiavviaViaRidotta at the start.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServerIstanza As String, ByVal NomeDataBase As String, ByVal VersioneLanleRixConsole As System.Version, ByVal FormatoData As String) As RitornoFinestra
        ValoreRitorno = RitornoFinestra.RiavviaViaRidotta 'Inizializza il valore di ritorno della maschera
        FormatoDataInterno = FormatoData
        If VersioneLanleRixConsole.Revision > 0 Then
            MsgBox(My.Resources.L_aggiornamento_del_database_di_LanleRix_è_disattivato_nelle_versioni_beta_di_LanleRix_Console, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            TextBoxNomeServerRemoto.Text = NomeServerIstanza
            TextBoxNomeDataBase.Text = NomeDataBase
            ' The name is the database name, then "_backup_", then the four-digit year, then
            ' month, day, hour and minute padded to two digits each. Right("00" & n, 2) turns 3
            ' into "003" and then "03", and 12 into "0012" and then "12". The time is to the
            ' minute, so two runs within the same minute get the same name.
            TextBoxNomeDelFileDiBackup.Text = NomeDataBase & "_backup_" & CStr(DateTime.Now.Year) & _
                Microsoft.VisualBasic.Right("00" & CStr(DateTime.Now.Month), 2) & _
                Microsoft.VisualBasic.Right("00" & CStr(DateTime.Now.Day), 2) & _
                Microsoft.VisualBasic.Right("00" & CStr(DateTime.Now.Hour), 2) & _
                Microsoft.VisualBasic.Right("00" & CStr(DateTime.Now.Minute), 2) & ".bak"
            TextBoxPercorsoBackupCartellaDiRete.Text = ""
            'Carica le variabili di sistema in un contenitore dove è facile memorizzarle e passarle tra le funzioni all'occorrenza
            ServiceControllerSQLService.MachineName = "."
            ' "." is the local machine.
            ServiceControllerWMI.MachineName = "."

            'Avvia il servizio WMI
            Try
                ServiceControllerWMI.ServiceName = "winmgmt"
                ' ServiceController.Start throws when the service cannot be started, including
                ' when it is already running. The error is ignored and the wizard opens anyway.
                ServiceControllerWMI.Start()
            Catch ex As Exception
            End Try

            Me.ShowDialog()
        End If

        Return ValoreRitorno 'Ritorna al chiamante la variabile di ritorno

    End Function

    Private Sub FormUpgrade_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim RegistryManager As New LanleRix.Registry.ChiaviRegistro
        Dim NumeroControlliRiordinamento As Integer
        Dim NomeProgrammaDBM As String = ""

        'Chiama procedure di globalizzazione
        GlobalizzaControlli()

        'Setta i bottoni
        ButtonAnnulla.DialogResult = DialogResult.None
        ' The designer gives ButtonAnnulla DialogResult Cancel. Resetting both buttons to None
        ' stops a click from closing the modal dialog by itself, so closing always goes through
        ' the handlers. Esc still presses ButtonAnnulla through CancelButton, which then asks for
        ' confirmation.
        ButtonOK.DialogResult = DialogResult.None
        ' The designer colour shows only at design time. At run time these labels and radio
        ' buttons take the group box background.
        LabelNomeServerRemoto.BackColor = Color.Transparent
        LabelUtenteCorrente.BackColor = Color.Transparent
        LabelNomeDataBase.BackColor = Color.Transparent
        LabelDescrizioneVersioneLicenzaAttuale.BackColor = Color.Transparent
        LabelDescrizioneVersioneLicenzaRichiesta.BackColor = Color.Transparent
        LabelPercorsoChiaveAttivazione.BackColor = Color.Transparent
        LabelAggiornamentoGlobale.BackColor = Color.Transparent
        LabelAggiornamentoParziale.BackColor = Color.Transparent
        LabelDescrizioneNomeDelFileDiBackup.BackColor = Color.Transparent
        LabelDescrizionePercorsoBackupPredefinito.BackColor = Color.Transparent
        LabelDescrizionePercorsoBackupCartellaDiRete.BackColor = Color.Transparent
        RadioButtonEseguiBackupDefault.BackColor = Color.Transparent
        RadioButtonEseguiBackupCartellaDiRete.BackColor = Color.Transparent
        RadioButtonBackupNonEseguire.BackColor = Color.Transparent

        'Setta il titolo (solo le maschere principali)
        GroupBoxSplash.Text = ""
        ' The panel group boxes have no caption at run time.
        GroupBoxConnessione.Text = ""
        GroupBoxNomeDataBase.Text = ""
        GroupBoxAvvisoDataBaseLicenziato.Text = ""
        GroupBoxBackup.Text = ""
        GroupBoxRiepilogoFinale.Text = ""
        GroupBoxProgressoOperazioni.Text = ""

        'In sequenza, setta il testo della versione e l'ordine dei tab
        Dim Testo As String = "LanleRix " & VersioneAssemblyPiùRecente.Major & "." & VersioneAssemblyPiùRecente.Minor
        ' Examples: assembly 3.5 with build 0 gives "LanleRix 3.5", or "LanleRix 3.5 beta 2".
        ' Build 1 gives "LanleRix 3.5 (SP1)", or "LanleRix 3.5 (SP1 beta 2)". A VersioneBeta of 0
        ' means no beta.
        If VersioneAssemblyPiùRecente.Build = 0 Then
            If VersioneBeta <> 0 Then
                Testo = Testo & " beta " & VersioneBeta
            End If
            LabelVersione.Text = Testo
        Else
            If VersioneBeta = 0 Then
                LabelVersione.Text = Testo & " (SP" & VersioneAssemblyPiùRecente.Build & ")"
            Else
                LabelVersione.Text = Testo & " (SP" & VersioneAssemblyPiùRecente.Build & " beta " & VersioneBeta & ")"
            End If
        End If
        ' "C:\" is the starting folder of the key file dialog.
        TextBoxPercorsoChiaveAttivazione.Text = "C:\"
        ' Tab order follows the order of these assignments across all panels. A new control needs
        ' its own increment in the right place. Controls in hidden group boxes are left out of the
        ' tab cycle.
        NumeroControlliRiordinamento = 0
        TextBoxNomeServerRemoto.TabIndex = NumeroControlliRiordinamento
        NumeroControlliRiordinamento = NumeroControlliRiordinamento + 1
        TextBoxUtenteCorrente.TabIndex = NumeroControlliRiordinamento
        NumeroControlliRiordinamento = NumeroControlliRiordinamento + 1
        TextBoxNomeDataBase.TabIndex = NumeroControlliRiordinamento
        NumeroControlliRiordinamento = NumeroControlliRiordinamento + 1

        TextBoxPercorsoChiaveAttivazione.TabIndex = NumeroControlliRiordinamento
        NumeroControlliRiordinamento = NumeroControlliRiordinamento + 1
        ButtonSfogliaChiaveAttivazione.TabIndex = NumeroControlliRiordinamento
        NumeroControlliRiordinamento = NumeroControlliRiordinamento + 1
        ButtonMostraChiaveAttivazione.TabIndex = NumeroControlliRiordinamento
        NumeroControlliRiordinamento = NumeroControlliRiordinamento + 1

        TextBoxNomeDelFileDiBackup.TabIndex = NumeroControlliRiordinamento
        NumeroControlliRiordinamento = NumeroControlliRiordinamento + 1
        RadioButtonEseguiBackupDefault.TabIndex = NumeroControlliRiordinamento
        NumeroControlliRiordinamento = NumeroControlliRiordinamento + 1
        TextBoxPercorsoBackupPredefinito.TabIndex = NumeroControlliRiordinamento
        NumeroControlliRiordinamento = NumeroControlliRiordinamento + 1
        RadioButtonEseguiBackupCartellaDiRete.TabIndex = NumeroControlliRiordinamento
        NumeroControlliRiordinamento = NumeroControlliRiordinamento + 1
        TextBoxPercorsoBackupCartellaDiRete.TabIndex = NumeroControlliRiordinamento
        NumeroControlliRiordinamento = NumeroControlliRiordinamento + 1
        ButtonSfogliaPercorsoReteBackup.TabIndex = NumeroControlliRiordinamento
        NumeroControlliRiordinamento = NumeroControlliRiordinamento + 1
        RadioButtonBackupNonEseguire.TabIndex = NumeroControlliRiordinamento
        NumeroControlliRiordinamento = NumeroControlliRiordinamento + 1

        ButtonHelp.TabIndex = NumeroControlliRiordinamento
        NumeroControlliRiordinamento = NumeroControlliRiordinamento + 1
        ButtonIndietro.TabIndex = NumeroControlliRiordinamento
        NumeroControlliRiordinamento = NumeroControlliRiordinamento + 1
        ButtonAvanti.TabIndex = NumeroControlliRiordinamento
        NumeroControlliRiordinamento = NumeroControlliRiordinamento + 1
        ButtonOK.TabIndex = NumeroControlliRiordinamento
        NumeroControlliRiordinamento = NumeroControlliRiordinamento + 1
        ButtonAnnulla.TabIndex = NumeroControlliRiordinamento

        'Carica il nome dell'utente corrente leggendolo dalle variabili di ambiente
        Try
            ' Reading these values can throw when the framework security settings deny access to
            ' the environment. The flag then closes the form instead of showing the splash panel.
            TextBoxUtenteCorrente.Text = Environment.UserDomainName & "\" & Environment.UserName
        Catch exec As Exception
            'Segnala l'errore derivante dal setup della sicurezza di Visual Studio
            SwErroreProtezioneFramework = True
        End Try


        'Verifica la presenza di un errore di protezione del framework
        If SwErroreProtezioneFramework Then
            MsgBox(My.Resources.Alcune_configurazioni_di_protezione_di_Microsoft_Framework_impediscono_a_questo_programma_di_continuare_Impostare_un_livello_di_attendibilità_maggiore_per_questa_applicazione_dalla_console_di_configurazione_di_Microsoft_Framework, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ' Closing from Load ends ShowDialog before the wizard is shown.
            Me.Close()
        Else
            VisualizzaPanelSplash()
        End If

    End Sub
    ''' <summary>
    ''' Sets every visible text from the resources so that the form follows the UI language. Load
    ''' calls it before any panel is set up.
    ''' </summary>
    Sub GlobalizzaControlli()
        'Setta titolo della maschera nelle risorse
        Me.Text = My.Resources.Aggiornamento_guidato_database
        LabelDescrizioneTask.Text = My.Resources.Aggiornamento_guidato_database
        LabelInizio.Text = My.Resources.Inizio
        LabelSplashSpiegazione.Text = My.Resources.La_procedura_aggiornerà_il_database_all_ultima_versione_disponibile

        'Panel connessione
        LabelConnessione.Text = My.Resources.Connessione
        LabelNomeServerRemoto.Text = My.Resources.Nome_server & "\" & My.Resources.Nome_istanza

        'Aggiornamento database
        LabelElencoTask.Text = My.Resources.Aggiornamento_del_database_in_corso & " ..."
        ' Column 0 is Passaggio and column 1 is Esito, in the order of the designer's
        ' Columns.AddRange.
        DataGridViewElencoComandi_internal.Columns(0).HeaderText = My.Resources.Passo
        DataGridViewElencoComandi_internal.Columns(1).HeaderText = My.Resources.Risultato
        LabelAggiornamentoGlobale.Text = My.Resources.Aggiornamento_globale

        'Panel Backup 
        LabelBackup.Text = My.Resources.Backup
        LabelDescrizioneNomeDelFileDiBackup.Text = My.Resources.Nome_del_file_di_backup
        RadioButtonEseguiBackupDefault.Text = My.Resources.Esegui_un_backup_del_database_nella_cartella_predefinita_prima_di_lanciare_l_aggiornamento
        LabelDescrizionePercorsoBackupPredefinito.Text = My.Resources.Percorso_predefinito
        RadioButtonEseguiBackupCartellaDiRete.Text = My.Resources.Esegui_un_backup_del_database_in_una_cartella_di_rete_prima_di_lanciare_l_aggiornamento
        LabelDescrizionePercorsoBackupCartellaDiRete.Text = My.Resources.Percorso_cartella_di_rete
        RadioButtonBackupNonEseguire.Text = My.Resources.Non_eseguire_il_backup_del_database_prima_di_lanciare_l_aggiornamento
        LabelDescrizionePercorsoBackupPredefinito.Text = My.Resources.Percorso_cartella_di_backup

        LabelAvvioAggiornamento.Text = My.Resources.Avvio_aggiornamento
        LabelAvvisoFinale.Text = My.Resources.Tutti_i_dati_per_l_aggiornamento_del_database_sono_stati_raccolti
        LabelAvvioAggiornamentoNotaFinale.Text = My.Resources.Premere_OK_per_completare_l_aggiornamento

        'Label comuni a tutte le maschere
        LabelDataBase.Text = My.Resources.Database
        LabelNomeDataBase.Text = My.Resources.Nome_database
        LabelUtenteCorrente.Text = My.Resources.Utente_corrente

        'Panel Licenziato o meno
        LabelAvvisoLicenza.Text = My.Resources.Avviso_licenza
        LabelDatabaseLicenziato.Text = My.Resources.Il_database_specificato_ha_una_licenza
        LabelAvvisoLicenzaIncompatibile.Text = My.Resources.Il_database_specificato_ha_una_chiave_di_attivazione_che_è_incompatibile_con_la_futura_versione_e_pertanto_è_necessario_specificare_una_nuova_chiave_di_attivazione_per_completare_il_processo_di_aggiornamento
        LabelDescrizioneVersioneLicenzaAttuale.Text = My.Resources.Versione_licenza_corrente
        LabelDescrizioneVersioneLicenzaRichiesta.Text = My.Resources.Versione_licenza_richiesta
        LabelPercorsoChiaveAttivazione.Text = My.Resources.Percorso_chiave_attivazione
        ButtonMostraChiaveAttivazione.Text = My.Resources.Mostra_chiave

        'Setta i controlli comuni a tutti i form
        ButtonIndietro.Text = "< " & My.Resources.Indietro
        ButtonAvanti.Text = My.Resources.Avanti & " >"
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIndietro.Click
        Dim SP As SP

        'Istanza la stored procedure necessaria
        If IstanzaCorrente Is Nothing Then
            SP = Nothing
        ElseIf IstanzaCorrente.SwConnessioneTrusted Then
            ' SP is built from IstanzaCorrente on every Back press once the connection panel's
            ' Next step has set it.
            SP = New StoredProcedures.SP(IstanzaCorrente.NomeServerCompleto, TextBoxNomeDataBase.Text, ConnectionTimeOut)
        Else
            SP = New StoredProcedures.SP(IstanzaCorrente.NomeServerCompleto, TextBoxNomeDataBase.Text, ConnectionTimeOut, IstanzaCorrente.NomeUtenteSQL, IstanzaCorrente.PasswordUtenteSQL)
        End If

        'Seleziona l'azione da eseguire in base al pannello visualizzato al momento
        Select Case PanelCorrente
            Case TipoPanel.SPLASH
            Case TipoPanel.CONNESSIONE_SERVER
                VisualizzaPanelSplash()
            Case TipoPanel.NOME_DATABASE
                VisualizzaPanelConnessioneServer()
            Case TipoPanel.BACKUP
                VisualizzaPanelNomeDatabase()
            Case TipoPanel.AVVISO_LICENZA_NECESSARIA
                VisualizzaPanelBackup()
            Case TipoPanel.RIEPILOGO_FINALE
                ' OK is disabled and Next enabled before the checks, because the licence panel
                ' reached from here moves on through Next.
                ButtonOK.Enabled = False
                ButtonAvanti.Enabled = True
                If SP.LX002_LicenzaLanleRix(IstanzaCorrente.NomeServerCompleto, TextBoxNomeDataBase.Text) Then
                    If SP.LX002_DatabaseLeggiConfigurazioneApplicazioneReale(IstanzaCorrente.NomeServerCompleto, TextBoxNomeDataBase.Text) Then
                        ' Going back from the summary rebuilds the licence panel by version band,
                        ' not by the major.minor comparison used in ButtonAvanti. Below 3.0.0 is
                        ' OK only with a 2.5 assembly, 3.0.0 to 3.0.3 only with a 3.0 assembly,
                        ' and anything higher only with a 3.5 assembly.
                        Select Case VersioneSulServerDaAggiornare
                            Case Is < New System.Version(3, 0, 0)
                                If VersioneAssemblyPiùRecente.Major = 2 And VersioneAssemblyPiùRecente.Minor = 5 Then
                                    VisualizzaPanelAvvisoLicenzaNecessaria(StatoLicenza.LICENZIATO_OK)
                                Else
                                    VisualizzaPanelAvvisoLicenzaNecessaria(StatoLicenza.LICENZIATO_DA_AGGIORNARE)
                                End If
                            Case New System.Version(3, 0, 0) To New System.Version(3, 0, 3)
                                If VersioneAssemblyPiùRecente.Major = 3 And VersioneAssemblyPiùRecente.Minor = 0 Then
                                    VisualizzaPanelAvvisoLicenzaNecessaria(StatoLicenza.LICENZIATO_OK)
                                Else
                                    VisualizzaPanelAvvisoLicenzaNecessaria(StatoLicenza.LICENZIATO_DA_AGGIORNARE)
                                End If
                            Case Else
                                If VersioneAssemblyPiùRecente.Major = 3 And VersioneAssemblyPiùRecente.Minor = 5 Then
                                    VisualizzaPanelAvvisoLicenzaNecessaria(StatoLicenza.LICENZIATO_OK)
                                Else
                                    VisualizzaPanelAvvisoLicenzaNecessaria(StatoLicenza.LICENZIATO_DA_AGGIORNARE)
                                End If
                        End Select
                    Else
                        VisualizzaPanelBackup()
                    End If
                End If
            Case TipoPanel.PROGRESSO_OPERAZIONI
        End Select
    End Sub

    Private Sub ButtonAvanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAvanti.Click
        Me.TopMost = False
        ' The wait cursor is reset after every panel action at the end of this handler.
        Me.Cursor = Cursors.WaitCursor

        'Seleziona l'azione da eseguire in base al pannello visualizzato al momento
        Select Case PanelCorrente
            Case TipoPanel.SPLASH
                VisualizzaPanelConnessioneServer()
            Case TipoPanel.CONNESSIONE_SERVER
                If Trim(TextBoxNomeServerRemoto.Text) <> "" Then
                    NomeServerRemoto = RitornaNomeServer(Trim(TextBoxNomeServerRemoto.Text))
                    NomeIstanzaRemota = RitornaNomeIstanza(Trim(TextBoxNomeServerRemoto.Text))

                    'Setta il tipo di istanza corrente
                    VersioneServerSQLRemoto = ServerSQLLeggiVersioneServerSQL(NomeServerRemoto, NomeIstanzaRemota, True, "", "")

                    ' 0.0.0 means the SQL Server version could not be read, so the wizard stays on
                    ' the connection panel.
                    If VersioneServerSQLRemoto <> New System.Version(0, 0, 0) Then

                        'Legge la piattaforma del server SQL
                        PiattaformaServerSQLRemoto = ServerSQLLeggiPiattaformaServerSQL(NomeServerRemoto, NomeIstanzaRemota, True, "", "")

                        'Setta la variabile contenente l'architettura del server remoto
                        If PiattaformaServerSQLRemoto = "64bit" Then
                            TipoArchitetturaServerSQL = TipoArchitetturaSQLServer.x64
                        Else
                            TipoArchitetturaServerSQL = TipoArchitetturaSQLServer.x86
                        End If

                        'Setta l'istanza corrente
                        If Trim(NomeIstanzaRemota) = "" Then
                            'Si presume che l'account corrente di Windows possa accedere a SQL Server con privilegi amministrativi
                            IstanzaCorrente = New OggettoIstanzaSQL(True, False, NomeServerRemoto, "", "", "", "", "", "", "", "", "", "", "", VersioneServerSQLRemoto, TipoArchitetturaServerSQL, True, "", "")
                        Else
                            'Si presume che l'account corrente di Windows possa accedere a SQL Server con privilegi amministrativi
                            IstanzaCorrente = New OggettoIstanzaSQL(False, False, NomeServerRemoto, NomeIstanzaRemota, "", "", "", "", "", "", "", "", "", "", VersioneServerSQLRemoto, TipoArchitetturaServerSQL, True, "", "")
                        End If

                        VisualizzaPanelNomeDatabase()
                    Else
                        MsgBox(My.Resources.Impossibile_proseguire_Manca_una_connessione_valida_a_Microsoft_SQL_Server, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                Else
                    MsgBox(My.Resources.Impossibile_proseguire_Manca_una_connessione_valida_a_Microsoft_SQL_Server, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Case TipoPanel.NOME_DATABASE
                VisualizzaPanelBackup()
            Case TipoPanel.BACKUP
                'Gestisci le opzioni di backup
                If RadioButtonEseguiBackupDefault.Checked Then
                    SwEseguiBackup = True
                    ' The full path is folder & "\" & file name. Example: "D:\Backup" and
                    ' "Db_backup_x.bak" give "D:\Backup\Db_backup_x.bak".
                    PercorsoCompletoFileDiBackup = Trim(TextBoxPercorsoBackupPredefinito.Text) & "\" & Trim(TextBoxNomeDelFileDiBackup.Text)
                ElseIf RadioButtonEseguiBackupCartellaDiRete.Checked Then
                    SwEseguiBackup = True
                    PercorsoCompletoFileDiBackup = Trim(TextBoxPercorsoBackupCartellaDiRete.Text) & "\" & Trim(TextBoxNomeDelFileDiBackup.Text)
                Else
                    SwEseguiBackup = False
                    PercorsoCompletoFileDiBackup = ""
                End If

                ' The wizard proceeds when no backup is wanted, when the default folder is chosen,
                ' or when the network folder is chosen and a folder has been picked. Only the
                ' network path is checked for being empty.
                If Not SwEseguiBackup Or RadioButtonEseguiBackupDefault.Checked Or (RadioButtonEseguiBackupCartellaDiRete.Checked And Trim(TextBoxPercorsoBackupCartellaDiRete.Text) <> "") Then

                    Dim SP As SP
                    If IstanzaCorrente.SwConnessioneTrusted Then
                        SP = New StoredProcedures.SP(IstanzaCorrente.NomeServerCompleto, TextBoxNomeDataBase.Text, ConnectionTimeOut)
                    Else
                        SP = New StoredProcedures.SP(IstanzaCorrente.NomeServerCompleto, TextBoxNomeDataBase.Text, ConnectionTimeOut, IstanzaCorrente.NomeUtenteSQL, IstanzaCorrente.PasswordUtenteSQL)
                    End If

                    'Usa la funzione che legge la versione del database selezionato
                    VersioneSulServerDaAggiornare = CType(DataBaseDaAggiornare(TextBoxNomeDataBase.Text).Clone, Version)

                    ' 0.0.0 means DataBaseDaAggiornare has already shown the reason, so the wizard
                    ' stays on the backup panel.
                    If VersioneSulServerDaAggiornare <> New System.Version(0, 0, 0) Then
                        'Leggi la licenza del database corrente

                        If SP.LX002_LicenzaLanleRix(IstanzaCorrente.NomeServerCompleto, TextBoxNomeDataBase.Text) Then

                            'Se il database è licenziato, setta le variabili della configurazione
                            If SP.LX002_DatabaseLeggiConfigurazioneApplicazioneReale(IstanzaCorrente.NomeServerCompleto, TextBoxNomeDataBase.Text) Then

                                'Setta la variabile che definisce il fatto che il database è licenziato o meno
                                SwDataBaseLanleRixLicenziato = True

                                'Setta la dicitura della configurazione della licenza attuale
                                Select Case SP.LX002_DatabaseLeggiConfigurazioneApplicazioneReale(IstanzaCorrente.NomeServerCompleto, TextBoxNomeDataBase.Text)
                                    Case ConfigurazioneLanleRix.ENTERPRISE
                                        LabelVersioneLicenzaAttuale.Text = "ENTERPRISE"
                                    Case ConfigurazioneLanleRix.SMALLBUSINESS
                                        LabelVersioneLicenzaAttuale.Text = "SMALL BUSINESS"
                                    Case ConfigurazioneLanleRix.STANDARD
                                        LabelVersioneLicenzaAttuale.Text = "STANDARD"
                                End Select

                                '29/03/2012
                                LabelVersioneLicenzaAttuale.Text = VersioneSulServerDaAggiornare.Major & "." & VersioneSulServerDaAggiornare.Minor

                                'Setta la dicitura licenza della versione aggiornata
                                LabelVersioneLicenzaRichiesta.Text = VersioneAssemblyPiùRecente.Major & "." & VersioneAssemblyPiùRecente.Minor

                                ' The same major.minor means the key already in the database fits
                                ' the new version, so a build change needs no new key. Example:
                                ' database 3.5.0 with assembly 3.5.1 gives LICENZIATO_OK. Database
                                ' 3.0.3 with assembly 3.5.1 gives LICENZIATO_DA_AGGIORNARE.
                                If VersioneAssemblyPiùRecente.Major = VersioneSulServerDaAggiornare.Major And VersioneAssemblyPiùRecente.Minor = VersioneSulServerDaAggiornare.Minor Then
                                    VisualizzaPanelAvvisoLicenzaNecessaria(StatoLicenza.LICENZIATO_OK)
                                Else
                                    VisualizzaPanelAvvisoLicenzaNecessaria(StatoLicenza.LICENZIATO_DA_AGGIORNARE)
                                End If
                            Else
                                ' A licensed database whose configuration cannot be read skips the
                                ' licence panel and goes straight to the summary.
                                VisualizzaPanelRiepilogoFinale()
                            End If
                        Else
                            'Se il database non è licenziato, imposta il flag corrispondente in FALSO
                            SwDataBaseLanleRixLicenziato = False

                            LabelVersioneLicenzaAttuale.Text = My.Resources.NON_LICENZIATO

                            '29/03/2012
                            LabelVersioneLicenzaAttuale.Text = VersioneSulServerDaAggiornare.Major & "." & VersioneSulServerDaAggiornare.Minor

                            'Setta la dicitura licenza della versione aggiornata
                            LabelVersioneLicenzaRichiesta.Text = VersioneAssemblyPiùRecente.Major & "." & VersioneAssemblyPiùRecente.Minor

                            ' An unlicensed database always needs a new key. The licence panel
                            ' keeps Next disabled until a valid key is loaded.
                            VisualizzaPanelAvvisoLicenzaNecessaria(StatoLicenza.DEMO_DA_LICENZIARE)
                        End If

                    End If
                Else
                    MsgBox(My.Resources.Impostare_un_percorso_per_il_file_di_backup_prima_di_procedere_al_passo_successivo_della_procedura, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Case TipoPanel.AVVISO_LICENZA_NECESSARIA
                VisualizzaPanelRiepilogoFinale()
            Case TipoPanel.RIEPILOGO_FINALE
        End Select
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Returns the database version only when it is strictly lower than the newest assembly. It
    ''' shows a message and returns 0.0.0 when the server cannot be reached, the database does not
    ''' exist, it has no LanleRix version, or it is already at or above the assembly version.
    ''' Callers treat 0.0.0 as "stop here" and add no message of their own.
    ''' </summary>
    Friend Function DataBaseDaAggiornare(ByVal NomeDataBase As String) As System.Version

        'Legge la versione del database da aggiormare

        Dim SqlConnessione As System.Data.SqlClient.SqlConnection 'Connessione al database indicato
        Dim SqlComando As System.Data.SqlClient.SqlCommand
        Dim SqlDataReader As System.Data.SqlClient.SqlDataReader = Nothing
        Dim SWErrore As Boolean
        Dim MessaggioDiErrore As String = ""
        Dim ComandoSQL As String
        Dim DataBaseTrovato As Boolean = False
        Dim VersioneDatabase As Version
        Dim VersioneDatabaseDaAggiornare As New Version(0, 0, 0)
        Dim SP As SP
        Dim ConnectionString As String

        'Setta correttamente il database
        If IstanzaCorrente.SwConnessioneTrusted Then
            SP = New StoredProcedures.SP(ConnectionTimeOut)
        Else
            SP = New StoredProcedures.SP(ConnectionTimeOut, IstanzaCorrente.NomeUtenteSQL, IstanzaCorrente.PasswordUtenteSQL)
        End If

        'Prepara la stringa di connessione
        ConnectionString = SP.StringaConnessione(IstanzaCorrente.NomeServerCompleto, "master")

        'Prepara la connessione
        SqlConnessione = New SqlClient.SqlConnection(ConnectionString)

        'Connetti
        Try
            ' On a connection failure, its message is shown and 0.0.0 is returned, with no query
            ' run.
            SqlConnessione.Open()
        Catch exc As Exception
            SWErrore = True
            MessaggioDiErrore = exc.Message
        End Try

        'Se la connessione è andata a buon fine prosegui, altrimenti mostra l'errore incontrato
        If Not SWErrore Then
            'Cerca il database nella lista dei database specificati sul server
            ComandoSQL = "select count(*)"
            ComandoSQL = ComandoSQL & " from sys.databases"
            ComandoSQL = ComandoSQL & " where upper(name) = @NomeDataBase"

            'Istanza il comando
            SqlComando = New SqlCommand(ComandoSQL, SqlConnessione)
            ' The name is passed as a parameter, never joined into the SQL text. Both sides are
            ' upper-cased, so the match does not depend on the case sensitivity of the server
            ' collation.
            SqlComando.Parameters.AddWithValue("@NomeDataBase", UCase(NomeDataBase))

            'Esegui Execute Reader per ottenere dati
            Try
                SqlDataReader = SqlComando.ExecuteReader()
            Catch exc As Exception
                SWErrore = True
                MessaggioDiErrore = exc.Message
            End Try

            'Se il reader ha prodotto dati setta la variabile con le specifiche del database, altrimenti emetti un messaggio di errore
            If Not SWErrore Then

                With SqlDataReader
                    If .HasRows Then
                        .Read()
                        ' count(*) returns exactly one row, and the database exists when that
                        ' count is above 0.
                        If .GetInt32(0) > 0 Then 'Se >0 -> Il database esiste
                            DataBaseTrovato = True
                        Else 'Altrimenti il database NON esiste
                            DataBaseTrovato = False
                        End If
                    Else
                        DataBaseTrovato = True
                    End If
                    .Close()
                End With

                'Se il database è stato trovato passa ad eseguire le verifiche del caso
                If DataBaseTrovato Then
                    'Legge la versione del database, dopo averne verificato l'esistenza
                    VersioneDatabase = SP.VersioneCompletaDatabase(IstanzaCorrente.NomeServerCompleto, NomeDataBase)

                    'Se la versione è valida, verifica se sia maggiore o minore alla stessa versione disponibile a questo programma. In caso sia negativo, setta la variabile come valida 
                    If VersioneDatabase <> New Version(0, 0, 0) Then
                        Select Case VersioneAssemblyPiùRecente
                            Case Is > VersioneDatabase
                                VersioneDatabaseDaAggiornare = VersioneDatabase
                            Case Is = VersioneDatabase
                                VersioneDatabaseDaAggiornare = New Version(0, 0, 0)
                                MsgBox(My.Resources.Il_database_specificato_è_già_aggiornato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                            Case Is < VersioneDatabase
                                VersioneDatabaseDaAggiornare = New Version(0, 0, 0)
                                MsgBox(My.Resources.L_assembly_più_recente_disponibile_con_questa_versione_di_LanleRix_Console_ha_una_versione_precedente_a_quella_del_database & ". " & My.Resources.Il_database_non_può_essere_ulteriormente_aggiornato & ".", MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                        End Select
                    Else
                        VersioneDatabaseDaAggiornare = New Version(0, 0, 0)
                        MsgBox(My.Resources.Il_database_specificato & My.Resources.non_è_un_database_LanleRix, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                Else
                    VersioneDatabaseDaAggiornare = New Version(0, 0, 0)
                    MsgBox(My.Resources.Il_database_specificato_non_esiste, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If

            Else
                VersioneDatabaseDaAggiornare = New Version(0, 0, 0)
                MsgBox(MessaggioDiErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            'Disconnetti la connessione
            SqlConnessione.Close()
        Else
            VersioneDatabaseDaAggiornare = New Version(0, 0, 0)
            MsgBox(MessaggioDiErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return VersioneDatabaseDaAggiornare

    End Function


    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim NumeroPassaggiCorretti As Integer = 0    'Variabile passata all'aggiornamento dell'assembly: se diversa da zero, l'aggiornamento si è concluso con avvisi
        Dim NumeroPassaggiTotali As Integer = 0                 'Numero totale dei passaggi necessari a portare a termine l'aggiornamento
        Dim SP As New SP(ConnectionTimeOut)
        Dim VersioneAggiornataSenzaBeta As Version
        Dim SwErroreAggiornamento As Boolean = False       'Vero se si è verificato un errore durante il backup iniziale
        Dim VersioneCorrente As Version
        Dim SwErroreAssembly As Boolean = False      'Vero se si è verificato un errore durante l'aggiornamento del database
        Dim Aggiorna25 As Aggiorna25
        Dim Aggiorna30 As Aggiorna30
        Dim Aggiorna35 As Aggiorna35
        Dim Attiva30 As Attiva30
        Dim Attiva35 As Attiva35

        'Operazioni preliminari
        Dim Backup25 As BackupRestore = New BackupRestore(IstanzaCorrente.NomeServerCompleto, _
                                                          TextBoxNomeDataBase.Text, _
                                                          ConnectionTimeOut, _
                                                          PercorsoCompletoFileDiBackup, _
                                                          Me.DataGridViewElencoComandi_internal, _
                                                          Me.ProgressBarStatoGlobaleUpdate, _
                                                          Me.ProgressBarStatoSingoloUpdate, _
                                                          Me.LabelAggiornamentoParziale, _
                                                          IstanzaCorrente)

        ' Every step object writes into the same grid, progress bars and partial label. That grid
        ' is the log that ButtonSalva saves.
        Aggiorna25 = New Aggiorna25(IstanzaCorrente.NomeServerCompleto, TextBoxNomeDataBase.Text, ConnectionTimeOut, Me.DataGridViewElencoComandi_internal, Me.ProgressBarStatoGlobaleUpdate, Me.ProgressBarStatoSingoloUpdate, Me.LabelAggiornamentoParziale, IstanzaCorrente, OggettiDatabase25)
        Aggiorna30 = New Aggiorna30(IstanzaCorrente.NomeServerCompleto, TextBoxNomeDataBase.Text, ConnectionTimeOut, Me.DataGridViewElencoComandi_internal, Me.ProgressBarStatoGlobaleUpdate, Me.ProgressBarStatoSingoloUpdate, Me.LabelAggiornamentoParziale, IstanzaCorrente, OggettiDatabase30)
        Aggiorna35 = New Aggiorna35(IstanzaCorrente.NomeServerCompleto, TextBoxNomeDataBase.Text, ConnectionTimeOut, Me.DataGridViewElencoComandi_internal, Me.ProgressBarStatoGlobaleUpdate, Me.ProgressBarStatoSingoloUpdate, Me.LabelAggiornamentoParziale, IstanzaCorrente, OggettiDatabase35)
        ' Attiva30 and Attiva35 receive the key path as it stands in the text box when OK is
        ' pressed.
        Attiva30 = New Attiva30(IstanzaCorrente.NomeServerCompleto, TextBoxNomeDataBase.Text, ConnectionTimeOut, TextBoxPercorsoChiaveAttivazione.Text, Me.DataGridViewElencoComandi_internal, Me.ProgressBarStatoGlobaleUpdate, IstanzaCorrente, OggettiDatabase30)
        Attiva35 = New Attiva35(IstanzaCorrente.NomeServerCompleto, TextBoxNomeDataBase.Text, ConnectionTimeOut, TextBoxPercorsoChiaveAttivazione.Text, Me.DataGridViewElencoComandi_internal, Me.ProgressBarStatoGlobaleUpdate, IstanzaCorrente, OggettiDatabase35)

        'Legge la versione del database dove è stato lanciato l'update (quello da aggiornare) e la setta nella variabile corrispondente
        VersioneSulServerDaAggiornare = SP.VersioneCompletaDatabase(IstanzaCorrente.NomeServerCompleto, TextBoxNomeDataBase.Text)
        'Clona la versione del server
        VersioneCorrente = New System.Version(VersioneSulServerDaAggiornare.Major, VersioneSulServerDaAggiornare.Minor, VersioneSulServerDaAggiornare.Build)
        'Clona la versione dell'assembly
        VersioneAggiornataSenzaBeta = New System.Version(VersioneAssemblyPiùRecente.Major, VersioneAssemblyPiùRecente.Minor, VersioneAssemblyPiùRecente.Build)

        ' 0.0.0 is the "no version" value used throughout this form. The upgrade does not start,
        ' and the form closes after the message.
        If VersioneCorrente <> New Version(0, 0, 0) Then
            Dim TastoPremuto As DialogResult = DialogResult.Yes

            'Gestione avviso per le versioni precedenti alla 301

            If VersioneSulServerDaAggiornare <= New Version(3, 0, 0) Then
                TastoPremuto = MsgBox(My.Resources.Le_versioni_di_LanleRix_precedenti_alla_301_possono_essere_aggiornate_soltanto_su_un_server_Microsoft_SQL_Server_2008_R2_o_versione_inferiore & ". " & My.Resources.Confermi_l_operazione, MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
            End If

            If TastoPremuto = DialogResult.Yes Then
                'Verifica se l'aggiornamento sia già stato lanciato
                If Not SwEsecuzioneTaskLanciata Then
                    'Segnala l'esecuzione del task
                    SwEsecuzioneTaskLanciata = True

                    'Visualizza il pannello di progressione dell'aggiornamento
                    VisualizzaPanelProgressoAggiornamento()

                    'Prosegui ad eseguire le verifiche dei database solo se la versione corrente del database sia al di sotto della versione predefinita
                    If VersioneCorrente = VersioneAggiornataSenzaBeta Then
                        If VersioneSulServerDaAggiornare < VersioneAssemblyPiùRecente Then
                            If SwEseguiBackup Then
                                NumeroPassaggiTotali = NumeroPassaggiTotali + 1
                            End If

                            'Se la versione sul database è aggiornata all'ultima versione senza beta, prosegui ad aggiornare i dati
                            Select Case VersioneAggiornataSenzaBeta
                                Case New Version(3, 0, 3)
                                    'Carica in memoria gli operatori e le versioni aggiornate
                                    NumeroPassaggiTotali = NumeroPassaggiTotali + _
                                        Aggiorna30.EseguiAggiornamentoSoloAssembly(True, SwErroreAssembly, _
                                                                                   VersioneAssemblyPiùRecente)
                                Case New Version(3, 5, 0)
                                    'Carica in memoria gli operatori e le versioni aggiornate
                                    NumeroPassaggiTotali = NumeroPassaggiTotali + _
                                        Aggiorna35.EseguiAggiornamentoSoloAssembly(True, SwErroreAssembly, _
                                                                                   VersioneAssemblyPiùRecente, NumeroPassaggiCorretti)
                            End Select

                            'Versione senza beta
                            If SwConcludiUpdateConAggiornamentoLicenza Then
                                Select Case VersioneAggiornataSenzaBeta
                                    Case Is < New Version(3, 0, 1)
                                        MsgBox(My.Resources.LanleRix_Console_non_contiene_le_informazioni_per_attivare_un_database_di_questa_versione & " (" & VersioneAggiornataSenzaBeta.ToString & ")", MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Case New Version(3, 0, 1) To New Version(3, 0, 3)
                                        NumeroPassaggiTotali = NumeroPassaggiTotali + Attiva30.EseguiAttivazione(True, VersioneCorrente)
                                    Case New Version(3, 5, 0) To New Version(3, 5, 1)
                                        NumeroPassaggiTotali = NumeroPassaggiTotali + Attiva35.EseguiAttivazione(True, VersioneCorrente)
                                    Case Else
                                        MsgBox(My.Resources.LanleRix_Console_non_contiene_le_informazioni_per_attivare_un_database_di_questa_versione & " (" & VersioneAggiornataSenzaBeta.ToString & ")", MsgBoxStyle.Critical, My.Resources.Attenzione)
                                End Select
                            End If

                            ' The maximum equals the steps counted above, plus one for a backup.
                            ' With nothing counted it is 0.
                            Me.ProgressBarStatoGlobaleUpdate.Maximum = NumeroPassaggiTotali
                            Me.ProgressBarStatoGlobaleUpdate.Show()

                            If SwEseguiBackup Then
                                Backup25.EseguiBackup(False, SwErroreAggiornamento)
                            End If

                            'Prosegui ad aggiornare i dati solo se non ci siano errori provenienti da un eventuale backup fallito
                            If Not SwErroreAggiornamento Then
                                Select Case VersioneAggiornataSenzaBeta
                                    Case New Version(3, 0, 3)
                                        Aggiorna30.EseguiAggiornamentoSoloAssembly(False, SwErroreAssembly, _
                                                                                   VersioneAssemblyPiùRecente)
                                    Case New Version(3, 5, 0)
                                        Aggiorna35.EseguiAggiornamentoSoloAssembly(False, SwErroreAssembly, _
                                                                                   VersioneAssemblyPiùRecente, NumeroPassaggiCorretti)
                                End Select

                                'Aggiorna la licenza qualora richiesto dopo l'aggiornamento del database
                                If Not SwErroreAssembly And SwConcludiUpdateConAggiornamentoLicenza Then 'Aggiorna solo se non ci sono stati errori durante l'aggiornamento del database

                                    LabelAggiornamentoParziale.Text = My.Resources.Attivazione_database

                                    Select Case VersioneAggiornataSenzaBeta
                                        Case Is < New Version(3, 0, 1)
                                            MsgBox(My.Resources.LanleRix_Console_non_contiene_le_informazioni_per_attivare_un_database_di_questa_versione & " (" & VersioneAggiornataSenzaBeta.ToString & ")", MsgBoxStyle.Critical, My.Resources.Attenzione)
                                        Case New Version(3, 0, 1) To New Version(3, 0, 3)
                                            Attiva30.EseguiAttivazione(False, VersioneCorrente)
                                        Case New Version(3, 5, 0) To New Version(3, 5, 1)
                                            Attiva35.EseguiAttivazione(False, VersioneCorrente)
                                        Case Else
                                            MsgBox(My.Resources.LanleRix_Console_non_contiene_le_informazioni_per_attivare_un_database_di_questa_versione & " (" & VersioneAggiornataSenzaBeta.ToString & ")", MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    End Select
                                End If
                            End If
                        End If

                    Else 'Qui gestiamo le differenze di versione con beta differente

                        'Verifica se abbia eseguito un backup dei dati prima dell'aggiornamento
                        If SwEseguiBackup Then
                            ' The backup counts as one progress step. No counting call returns it,
                            ' so it is added here by hand, as in the same-build branch.
                            NumeroPassaggiTotali = NumeroPassaggiTotali + 1
                        End If

                        'Calcola il numero di passaggi necessari a portare a termine il compito
                        Select Case VersioneCorrente
                            Case Is < New Version(3, 0, 0)
                                'Elabora la differenza dei numeri di build e esegui tutti i passaggi
                                For I As Integer = VersioneCorrente.Build + 1 To 9
                                    If VersioneAssemblyPiùRecente >= New Version(2, 5, I) Then
                                        NumeroPassaggiTotali = NumeroPassaggiTotali + _
                                        Aggiorna25.EseguiAggiornamentoCompleto(True, SwErroreAssembly, _
                                                                                  New Version(2, 5, I))
                                        ' The loop stops at the first step that leaves
                                        ' SwErroreAssembly True. The following loops check the
                                        ' flag too, so no later version is counted or run.
                                        If SwErroreAssembly Then
                                            Exit For
                                        End If
                                    End If
                                Next

                                If Not SwErroreAssembly Then
                                    For I As Integer = 0 To 3
                                        If VersioneAssemblyPiùRecente >= New Version(3, 0, I) Then
                                            NumeroPassaggiTotali = NumeroPassaggiTotali + Aggiorna30.EseguiAggiornamentoCompleto(True, SwErroreAssembly, New Version(3, 0, I))
                                            'Se l'errore fosse dovuto ad un problema bloccante, non continuare ad aggiornare ma segnalare l'impossibilità di proseguire
                                            If SwErroreAssembly Then
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If

                                If Not SwErroreAssembly Then
                                    For I As Integer = 0 To 1
                                        If VersioneAssemblyPiùRecente >= New Version(3, 5, I) Then
                                            NumeroPassaggiTotali = NumeroPassaggiTotali + Aggiorna35.EseguiAggiornamentoCompleto(True, _
                                            SwErroreAssembly, New Version(3, 5, I))
                                            'Se l'errore fosse dovuto ad un problema bloccante, non continuare ad aggiornare ma segnalare l'impossibilità di proseguire
                                            If SwErroreAssembly Then
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If

                            ' The database is already on 3.0.x, so only the later 3.0 builds run,
                            ' then the 3.5 builds. Example: 3.0.1 runs 3.0.2, 3.0.3, 3.5.0 and
                            ' 3.5.1.
                            Case New Version(3, 0, 0) To New Version(3, 0, 3)
                                'Elabora la differenza dei numeri di build e esegui tutti i passaggi relativi alle versioni successive
                                For I As Integer = VersioneCorrente.Build + 1 To 3
                                    If VersioneAssemblyPiùRecente >= New Version(3, 0, I) Then
                                        NumeroPassaggiTotali = NumeroPassaggiTotali + Aggiorna30.EseguiAggiornamentoCompleto(True, SwErroreAssembly, New Version(3, 0, I))
                                        'Se l'errore fosse dovuto ad un problema bloccante, non continuare ad aggiornare ma segnalare l'impossibilità di proseguire
                                        If SwErroreAssembly Then
                                            Exit For
                                        End If
                                    End If
                                Next

                                If Not SwErroreAssembly Then
                                    For I As Integer = 0 To 1
                                        If VersioneAssemblyPiùRecente >= New Version(3, 5, I) Then
                                            NumeroPassaggiTotali = NumeroPassaggiTotali + Aggiorna35.EseguiAggiornamentoCompleto(True, _
                                            SwErroreAssembly, New Version(3, 5, I))
                                            'Se l'errore fosse dovuto ad un problema bloccante, non continuare ad aggiornare ma segnalare l'impossibilità di proseguire
                                            If SwErroreAssembly Then
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If
                            ' Every database above 3.0.3 lands here, and its build number is read
                            ' as a 3.5 build. A 3.5.0 database runs only 3.5.1. A 3.5.1 database
                            ' runs nothing, because the loop goes from 2 To 1.
                            Case Else
                                'Elabora la differenza dei numeri di build relativi alla 3.5
                                For I As Integer = VersioneCorrente.Build + 1 To 1
                                    If VersioneAssemblyPiùRecente >= New Version(3, 5, I) Then
                                        NumeroPassaggiTotali = NumeroPassaggiTotali + Aggiorna35.EseguiAggiornamentoCompleto(True, _
                                        SwErroreAssembly, New Version(3, 5, I))
                                        'Se l'errore fosse dovuto ad un problema bloccante, non continuare ad aggiornare ma segnalare l'impossibilità di proseguire
                                        If SwErroreAssembly Then
                                            Exit For
                                        End If
                                    End If
                                Next
                        End Select

                        'Aggiorna la licenza qualora richiesto dopo l'aggiornamento del database
                        If SwConcludiUpdateConAggiornamentoLicenza Then
                            Select Case VersioneAggiornataSenzaBeta
                                Case Is < New Version(3, 0, 1)
                                    MsgBox(My.Resources.LanleRix_Console_non_contiene_le_informazioni_per_attivare_un_database_di_questa_versione & " (" & VersioneAggiornataSenzaBeta.ToString & ")", MsgBoxStyle.Critical, My.Resources.Attenzione)
                                Case New Version(3, 0, 1) To New Version(3, 0, 3)
                                    NumeroPassaggiTotali = NumeroPassaggiTotali + Attiva30.EseguiAttivazione(True, New Version(3, 0, 1))
                                Case New Version(3, 5, 0) To New Version(3, 5, 1)
                                    NumeroPassaggiTotali = NumeroPassaggiTotali + Attiva35.EseguiAttivazione(True, New Version(3, 5, 0))
                                Case Else
                                    MsgBox(My.Resources.LanleRix_Console_non_contiene_le_informazioni_per_attivare_un_database_di_questa_versione & " (" & VersioneAggiornataSenzaBeta.ToString & ")", MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End Select
                        End If

                        ' The maximum is fixed from the counting pass before the backup starts, so
                        ' the bar covers the backup plus every counted step.
                        Me.ProgressBarStatoGlobaleUpdate.Maximum = NumeroPassaggiTotali
                        Me.ProgressBarStatoGlobaleUpdate.Show()
                        NumeroPassaggiTotali = 0

                        If SwEseguiBackup Then
                            Backup25.EseguiBackup(False, SwErroreAggiornamento)
                        End If

                        'Prosegui ad aggiornare i dati solo se non ci siano errori provenienti da un eventuale backup fallito
                        If Not SwErroreAggiornamento Then
                            Select Case VersioneCorrente
                                Case Is < New Version(3, 0, 0)
                                    'Elabora la differenza dei numeri di build e esegui tutti i passaggi
                                    For I As Integer = VersioneCorrente.Build + 1 To 9
                                        If VersioneAssemblyPiùRecente >= New Version(2, 5, I) Then
                                            Aggiorna25.EseguiAggiornamentoCompleto(False, SwErroreAssembly, _
                                                                                       New Version(2, 5, I))
                                            If SwErroreAssembly Then
                                                Exit For
                                            End If
                                        End If
                                    Next

                                    If Not SwErroreAssembly Then
                                        For I As Integer = 0 To 3
                                            If VersioneAssemblyPiùRecente >= New Version(3, 0, I) Then
                                                Aggiorna30.EseguiAggiornamentoCompleto(False, SwErroreAssembly, New Version(3, 0, I))
                                                'Se l'errore fosse dovuto ad un problema bloccante, non continuare ad aggiornare ma segnalare l'impossibilità di proseguire
                                                If SwErroreAssembly Then
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                    End If

                                    If Not SwErroreAssembly Then
                                        For I As Integer = 0 To 1
                                            If VersioneAssemblyPiùRecente >= New Version(3, 5, I) Then
                                                Aggiorna35.EseguiAggiornamentoCompleto(False, SwErroreAssembly, _
                                                  New Version(3, 5, I))
                                                'Se l'errore fosse dovuto ad un problema bloccante, non continuare ad aggiornare ma segnalare l'impossibilità di proseguire
                                                If SwErroreAssembly Then
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                    End If

                                Case New Version(3, 0, 0) To New Version(3, 0, 3)
                                    'Elabora la differenza dei numeri di build e esegui tutti i passaggi
                                    For I As Integer = VersioneCorrente.Build + 1 To 3
                                        If VersioneAssemblyPiùRecente >= New Version(3, 0, I) Then
                                            Aggiorna30.EseguiAggiornamentoCompleto(False, SwErroreAssembly, New Version(3, 0, I))
                                            'Se l'errore fosse dovuto ad un problema bloccante, non continuare ad aggiornare ma segnalare l'impossibilità di proseguire
                                            If SwErroreAssembly Then
                                                Exit For
                                            End If
                                        End If
                                    Next

                                    If Not SwErroreAssembly Then
                                        For I As Integer = 0 To 1
                                            If VersioneAssemblyPiùRecente >= New Version(3, 5, I) Then
                                                Aggiorna35.EseguiAggiornamentoCompleto(False, SwErroreAssembly, _
                                                  New Version(3, 5, I))
                                                'Se l'errore fosse dovuto ad un problema bloccante, non continuare ad aggiornare ma segnalare l'impossibilità di proseguire
                                                If SwErroreAssembly Then
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                    End If

                                Case Else
                                    'Elabora la differenza dei numeri per la 35
                                    For I As Integer = VersioneCorrente.Build + 1 To 1
                                        If VersioneAssemblyPiùRecente >= New Version(3, 5, I) Then
                                            Aggiorna35.EseguiAggiornamentoCompleto(False, SwErroreAssembly, _
                                           New Version(3, 5, I))
                                            'Se l'errore fosse dovuto ad un problema bloccante, non continuare ad aggiornare ma segnalare l'impossibilità di proseguire
                                            If SwErroreAssembly Then
                                                Exit For
                                            End If
                                        End If
                                    Next
                            End Select

                            'Aggiorna la licenza qualora richiesto dopo l'aggiornamento del database
                            If Not SwErroreAssembly And SwConcludiUpdateConAggiornamentoLicenza Then 'Aggiorna solo se non ci sono stati errori durante l'aggiornamento del database
                                LabelAggiornamentoParziale.Text = My.Resources.Attivazione_database

                                Select Case VersioneAggiornataSenzaBeta
                                    Case Is < New Version(3, 0, 1)
                                        MsgBox(My.Resources.LanleRix_Console_non_contiene_le_informazioni_per_attivare_un_database_di_questa_versione & " (" & VersioneAggiornataSenzaBeta.ToString & ")", MsgBoxStyle.Critical, My.Resources.Attenzione)
                                    Case New Version(3, 0, 1) To New Version(3, 0, 3)
                                        Attiva30.EseguiAttivazione(False, New Version(3, 0, 1))
                                    Case New Version(3, 5, 0) To New Version(3, 5, 1)
                                        Attiva35.EseguiAttivazione(False, New Version(3, 5, 0))
                                    Case Else
                                        MsgBox(My.Resources.LanleRix_Console_non_contiene_le_informazioni_per_attivare_un_database_di_questa_versione & " (" & VersioneAggiornataSenzaBeta.ToString & ")", MsgBoxStyle.Critical, My.Resources.Attenzione)
                                End Select
                            End If
                        End If
                    End If

                    'Visualizza il messaggio finale
                    If SwErroreAssembly Then
                        MsgBox(My.Resources.Errori_riscontrati_durante_l_aggiornamento_del_database, MsgBoxStyle.Critical, My.Resources.Attenzione)

                        'Ripristino automatico qualora attivo l'eseguiBackup
                        If SwEseguiBackup Then
                            'Esegui un restore automatico
                            Backup25.EseguiRestore(False)
                        Else
                            MsgBox(My.Resources.Dal_momento_che_si_è_scelto_di_non_eseguire_un_backup_all_inizio_della_procedura_non_è_stato_possibile_eseguire_il_ripristino_automatico_del_database_Si_consiglia_di_chiedere_all_amministratore_del_server_SQL_di_ripristinare_il_database_alla_data_più_recente_disponibile, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    Else
                        If Not SwErroreAggiornamento Then
                            ' Only the Aggiorna35 same-build calls receive NumeroPassaggiCorretti.
                            ' A nonzero value turns the success message into a warning that
                            ' suggests saving the log.
                            If NumeroPassaggiCorretti = 0 Then
                                MsgBox(My.Resources.Il_database & " " & Me.TextBoxNomeDataBase.Text & " " & My.Resources.È_stato_aggiornato_con_successo.ToLower, MsgBoxStyle.Information, My.Resources.Attenzione)
                            Else
                                MsgBox(My.Resources.Il_database & " " & Me.TextBoxNomeDataBase.Text & " " & My.Resources.È_stato_aggiornato_con_uno_o_più_avvisi.ToLower & ". " & My.Resources.Si_consiglia_di_salvare_il_log_dell_operazione_di_aggiornamento_utilizzando_il_bottone_Salva_e_di_trasmettere_il_file_all_amministratore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                            End If
                        Else
                            MsgBox(My.Resources.La_procedura_non_è_stata_avviata_a_causa_di_un_errore_in_fase_di_backup_del_database, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    End If

                    'Operazioni finali
                    Me.LabelAggiornamentoGlobale.Visible = False
                    Me.ProgressBarStatoGlobaleUpdate.Visible = False
                    Me.LabelAggiornamentoParziale.Visible = False
                    Me.ProgressBarStatoSingoloUpdate.Visible = False
                    Me.ButtonSalva.Enabled = True
                    Me.ButtonOK.Enabled = True
                    Me.ButtonOK.Text = My.Resources.Chiudi
                    Me.ButtonOK.Select()

                Else
                    ' This runs on the second OK press. After a run, OK is re-enabled and
                    ' relabelled Chiudi, and SwEsecuzioneTaskLanciata is already True, so the form
                    ' closes instead of upgrading again. Answering No to the confirmation above
                    ' leaves the wizard on the summary panel.
                    ValoreRitorno = RitornoFinestra.RiavviaViaStandard
                    Me.Close()
                End If
            End If
        Else
            MsgBox(My.Resources.Impossibile_leggere_la_versione_del_database, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Me.Close()
        End If

    End Sub

    Private Sub VisualizzaUltimaRigaDataGridView()
        'Legge l'ultima riga aggiunta alla datagridview e la porta in primo piano
        DataGridViewElencoComandi_internal.FirstDisplayedScrollingRowIndex = DataGridViewElencoComandi_internal.Rows.Count - 1
    End Sub

    Sub VisualizzaPanelSplash()
        'Setta le variabili stato
        PanelCorrente = TipoPanel.SPLASH

        'Visualizza il panel corrente
        GroupBoxSplash.Visible = True
        GroupBoxConnessione.Visible = False
        GroupBoxNomeDataBase.Visible = False
        GroupBoxAvvisoDataBaseLicenziato.Visible = False
        GroupBoxBackup.Visible = False
        GroupBoxRiepilogoFinale.Visible = False
        GroupBoxProgressoOperazioni.Visible = False

        ButtonIndietro.Enabled = False
        ButtonAvanti.Enabled = True
        Me.AcceptButton = ButtonAvanti
        ButtonAvanti.Select()

    End Sub

    Sub VisualizzaPanelConnessioneServer()

        'Setta le variabili stato
        PanelCorrente = TipoPanel.CONNESSIONE_SERVER

        'Visualizza il panel corrente
        GroupBoxSplash.Visible = False
        GroupBoxConnessione.Visible = True
        GroupBoxNomeDataBase.Visible = False
        GroupBoxAvvisoDataBaseLicenziato.Visible = False
        GroupBoxBackup.Visible = False
        GroupBoxRiepilogoFinale.Visible = False
        GroupBoxProgressoOperazioni.Visible = False

        ButtonIndietro.Enabled = True
        ButtonAvanti.Enabled = True
        Me.AcceptButton = ButtonAvanti
        TextBoxNomeServerRemoto.Select()

    End Sub

    Sub VisualizzaPanelNomeDatabase()
        'Setta le variabili stato
        PanelCorrente = TipoPanel.NOME_DATABASE

        'Visualizza il panel corrente
        GroupBoxSplash.Visible = False
        GroupBoxConnessione.Visible = False
        GroupBoxNomeDataBase.Visible = True
        GroupBoxAvvisoDataBaseLicenziato.Visible = False
        GroupBoxBackup.Visible = False
        GroupBoxRiepilogoFinale.Visible = False
        GroupBoxProgressoOperazioni.Visible = False

        ButtonIndietro.Enabled = True
        ButtonAvanti.Enabled = True
        Me.AcceptButton = ButtonAvanti
        TextBoxNomeDataBase.Select()
    End Sub

    ''' <summary>
    ''' Shows the licence panel. A key already accepted in this form overrides StatoLicenza.
    ''' LICENZIATO_OK hides the key controls. LICENZIATO_DA_AGGIORNARE and DEMO_DA_LICENZIARE
    ''' require a key. DEMO_OK leaves the panel as it is.
    ''' </summary>
    Sub VisualizzaPanelAvvisoLicenzaNecessaria(ByVal StatoLicenza As StatoLicenza)
        Dim FormMostraChiaveAttivazione As New FormMostraChiaveAttivazione
        'Setta le variabili stato
        PanelCorrente = TipoPanel.AVVISO_LICENZA_NECESSARIA

        'Determina se l'avviso deve essere mostrato oppure no
        If SwChiaveCaricataValida Then
            LabelAvvisoLicenzaIncompatibile.Text = My.Resources.La_chiave_specificata_è_valida
            LabelAvvisoLicenzaIncompatibile.ForeColor = Color.Black
            LabelAvvisoLicenzaIncompatibile.BorderStyle = BorderStyle.FixedSingle
            LabelImmagineCheckChiave.ImageKey = CHIAVE_VALIDA
            ButtonAvanti.Enabled = True
        Else
            Select Case StatoLicenza
                'Caso DEMO_OK
                Case LanleRix.DBM.StatoLicenza.DEMO_OK

                'Caso LICENZIATO_OK
                Case LanleRix.DBM.StatoLicenza.LICENZIATO_OK
                    LabelAvvisoLicenzaIncompatibile.Text = My.Resources.La_licenza_caricata_nel_database_è_compatibile_con_la_versione_di_LanleRix_contenuta_in_questo_aggiornamento
                    LabelAvvisoLicenzaIncompatibile.ForeColor = Color.Black
                    LabelAvvisoLicenzaIncompatibile.BorderStyle = BorderStyle.FixedSingle
                    ButtonAvanti.Enabled = True

                    LabelPercorsoChiaveAttivazione.Visible = False
                    TextBoxPercorsoChiaveAttivazione.Visible = False
                    LabelImmagineCheckChiave.Visible = False
                    ButtonSfogliaChiaveAttivazione.Visible = False
                    ButtonMostraChiaveAttivazione.Visible = False

                    'Caso LICENZIATO_DA_AGGIORNARE
                Case LanleRix.DBM.StatoLicenza.LICENZIATO_DA_AGGIORNARE
                    ' This flag makes ButtonOK_Click add the activation step after the data steps.
                    SwConcludiUpdateConAggiornamentoLicenza = True
                    ' The message box appears only the first time in this form. The label is
                    ' updated on every visit.
                    If SwAvvisoLicenzaIncompatibilePrimaVolta Then
                        SwAvvisoLicenzaIncompatibilePrimaVolta = False
                        MsgBox(My.Resources.Il_database_specificato_ha_una_chiave_di_attivazione_che_è_incompatibile_con_la_futura_versione_e_pertanto_è_necessario_specificare_una_nuova_chiave_di_attivazione_per_completare_il_processo_di_aggiornamento, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    End If
                    LabelAvvisoLicenzaIncompatibile.Text = My.Resources.Il_database_specificato_ha_una_chiave_di_attivazione_che_è_incompatibile_con_la_futura_versione_e_pertanto_è_necessario_specificare_una_nuova_chiave_di_attivazione_per_completare_il_processo_di_aggiornamento
                    LabelAvvisoLicenzaIncompatibile.ForeColor = Color.Red
                    LabelAvvisoLicenzaIncompatibile.BorderStyle = BorderStyle.FixedSingle
                    ' Next stays disabled until a key accepted by SfogliaFileAttivazione is
                    ' loaded.
                    If SwChiaveCaricataValida Then
                        ButtonAvanti.Enabled = True
                    Else
                        ButtonAvanti.Enabled = False
                    End If

                    'Caso DEMO_DA_LICENZIARE
                Case LanleRix.DBM.StatoLicenza.DEMO_DA_LICENZIARE
                    SwConcludiUpdateConAggiornamentoLicenza = True
                    If SwAvvisoLicenzaIncompatibilePrimaVolta Then
                        SwAvvisoLicenzaIncompatibilePrimaVolta = False
                        MsgBox(My.Resources.Il_database_specificato_è_fuori_dai_limiti_della_licenza_e_pertanto_richiede_una_chiave_di_attivazione_compatibile_con_la_nuova_versione_per_completare_il_processo_di_aggiornamento, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    End If
                    LabelAvvisoLicenzaIncompatibile.Text = My.Resources.Il_database_specificato_è_fuori_dai_limiti_della_licenza_e_pertanto_richiede_una_chiave_di_attivazione_compatibile_con_la_nuova_versione_per_completare_il_processo_di_aggiornamento
                    LabelAvvisoLicenzaIncompatibile.ForeColor = Color.Red
                    LabelAvvisoLicenzaIncompatibile.BorderStyle = BorderStyle.FixedSingle
                    If SwChiaveCaricataValida Then
                        ButtonAvanti.Enabled = True
                    Else
                        ButtonAvanti.Enabled = False
                    End If
            End Select
        End If

        'Visualizza il panel corrente
        GroupBoxSplash.Visible = False
        GroupBoxConnessione.Visible = False
        GroupBoxNomeDataBase.Visible = False
        GroupBoxAvvisoDataBaseLicenziato.Visible = True
        GroupBoxBackup.Visible = False
        GroupBoxRiepilogoFinale.Visible = False
        GroupBoxProgressoOperazioni.Visible = False

        ButtonIndietro.Enabled = True
        Me.AcceptButton = ButtonAvanti
    End Sub

    ''' <summary>
    ''' Reads the server's backup folders again every time the panel is shown. On failure, the
    ''' default path box shows the error text instead of a path.
    ''' </summary>
    Sub VisualizzaPanelBackup()
        Dim StringaDiErrore As String = ""

        'Setta le variabili stato
        PanelCorrente = TipoPanel.BACKUP

        'Visualizza il panel corrente
        GroupBoxSplash.Visible = False
        GroupBoxConnessione.Visible = False
        GroupBoxNomeDataBase.Visible = False
        GroupBoxAvvisoDataBaseLicenziato.Visible = False
        GroupBoxBackup.Visible = True
        GroupBoxRiepilogoFinale.Visible = False
        GroupBoxProgressoOperazioni.Visible = False

        ButtonIndietro.Enabled = True
        ButtonAvanti.Enabled = True
        ButtonOK.Enabled = False
        ' AcceptButton is OK while OK is disabled, so Enter does nothing on this panel.
        Me.AcceptButton = ButtonOK

        'Legge il percorso predefinito del server
        Dim Risultato As Boolean = TrovaDirectoryDiBackup(IstanzaCorrente.NomeServer, IstanzaCorrente.NomeIstanza, StringaPercorsoBackupLocale, StringaPercorsoBackupRete, StringaDiErrore, IstanzaCorrente.SwConnessioneTrusted, IstanzaCorrente.NomeUtenteSQL, IstanzaCorrente.PasswordUtenteSQL)

        'Verifica se la lettura della stringa del percorso di backup restituisca un risultato
        If Risultato Then 'Se ha esito positivo
            TextBoxPercorsoBackupPredefinito.Text = StringaPercorsoBackupLocale
        Else 'In caso contrario emetti il messaggio di errore ricevuto dalla funzione di lettura della cartella di backup
            TextBoxPercorsoBackupPredefinito.Text = StringaDiErrore
            ButtonOK.Enabled = False
        End If

    End Sub


    Sub VisualizzaPanelRiepilogoFinale()
        'Setta le variabili stato
        PanelCorrente = TipoPanel.RIEPILOGO_FINALE

        'Visualizza il panel corrente
        GroupBoxSplash.Visible = False
        GroupBoxConnessione.Visible = False
        GroupBoxNomeDataBase.Visible = False
        GroupBoxAvvisoDataBaseLicenziato.Visible = False
        GroupBoxBackup.Visible = False
        GroupBoxRiepilogoFinale.Visible = True
        GroupBoxProgressoOperazioni.Visible = False

        ButtonIndietro.Enabled = True
        ButtonAvanti.Enabled = False
        ButtonOK.Enabled = True
        ButtonAnnulla.Enabled = True
        Me.AcceptButton = ButtonOK
    End Sub

    ''' <summary>
    ''' Every navigation button is disabled for the whole run, including Annulla. At the end
    ''' ButtonOK_Click enables only OK and Salva again.
    ''' </summary>
    Sub VisualizzaPanelProgressoAggiornamento()
        'Setta le variabili stato
        PanelCorrente = TipoPanel.PROGRESSO_OPERAZIONI

        'Visualizza il panel corrente
        GroupBoxSplash.Visible = False
        GroupBoxConnessione.Visible = False
        GroupBoxNomeDataBase.Visible = False
        GroupBoxAvvisoDataBaseLicenziato.Visible = False
        GroupBoxBackup.Visible = False
        GroupBoxRiepilogoFinale.Visible = False
        GroupBoxProgressoOperazioni.Visible = True

        ButtonIndietro.Enabled = False
        ButtonAvanti.Enabled = False
        ButtonOK.Enabled = False
        ButtonAnnulla.Enabled = False
        Me.AcceptButton = ButtonOK
    End Sub
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim TipChiave As New Help35
        Dim ModuloComune As New ModuliComuni.ModuliComuni(30)
        Dim PercorsoApplicazione As String = ""

        ' The help path is the program folder read from the registry joined directly to HelpFile,
        ' with no separator added.
        If LeggiChiaveGarbeVoCartellaProgrammi(PercorsoApplicazione) Then
            ModuloComune.ShowHelp(Me, PercorsoApplicazione & TipChiave.HelpFile, HelpNavigator.Topic, TipChiave.TPConsoleDatabaseAggiornamentoDataBase)
        Else
            MsgBox(My.Resources.La_guida_in_linea_non_è_stata_trovata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Esc also reaches this handler through CancelButton. ValoreRitorno is not changed here.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        If MsgBox(My.Resources.Vuoi_annullare_questa_procedura, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Writes the step grid to a text file, one row per line, with visible cells separated by tabs.
    ''' The line break is written after the last column even when that column is hidden.
    ''' </summary>
    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click
        Dim File As New SaveFileDialog
        Dim Stream As Stream
        Dim StreamWriter As StreamWriter
        Dim X As Integer, Y As Integer

        'Visualizza la finestra comune delle risorse di Windows per il salvataggio file
        File.DefaultExt = "txt"
        File.Filter = My.Resources.Tutti_i_file & " (*.*)|*.*|" & My.Resources.File_TXT & " (*.txt)|*.txt"
        ' FilterIndex is one-based, so 2 preselects the *.txt entry.
        File.FilterIndex = 2
        File.RestoreDirectory = True

        'Intercetta il valore di ritorno del pulsante OK
        If File.ShowDialog() = DialogResult.OK Then

            ' The grid is shortened to 114 to make room for the single-step bar while saving, and
            ' set to 143 again when the file is written.
            DataGridViewElencoComandi_internal.Height = 114
            ProgressBarStatoSingoloUpdate.Value = 0
            ProgressBarStatoSingoloUpdate.Visible = True

            'Legge il file impostato nella maschera comune di Windows
            Stream = File.OpenFile()

            'Apri lo stream di scrittura
            StreamWriter = New StreamWriter(Stream)

            'Scrivi la stringa dati nella lista e scrivila sullo Stream
            If Not StreamWriter Is Nothing Then
                'Inserisci i valori nel file
                ProgressBarStatoSingoloUpdate.Maximum = DataGridViewElencoComandi_internal.Rows.Count - 1
                ' Rows are counted from 0 to match the bar maximum of Rows.Count - 1, so the bar
                ' reaches its end on the last row.
                For Y = 0 To DataGridViewElencoComandi_internal.Rows.Count - 1
                    ProgressBarStatoSingoloUpdate.Value = Y
                    For X = 0 To DataGridViewElencoComandi_internal.Columns.Count - 1
                        If X < DataGridViewElencoComandi_internal.Columns.Count - 1 Then
                            If DataGridViewElencoComandi_internal.Columns.Item(X).Visible = True Then
                                StreamWriter.Write(DataGridViewElencoComandi_internal.Item(X, Y).Value.ToString & vbTab)
                            End If
                        Else
                            If DataGridViewElencoComandi_internal.Columns.Item(X).Visible = True Then
                                StreamWriter.Write(DataGridViewElencoComandi_internal.Item(X, Y).Value.ToString)
                            End If
                            StreamWriter.WriteLine("")
                        End If
                    Next
                Next

                'Chiudi lo stream
                StreamWriter.Close()

                'Mostra il messaggio di salvataggio file completato correttamente
                MsgBox(My.Resources.File_salvato_correttamente, MsgBoxStyle.Information, My.Resources.Salvataggio_elenco)

                DataGridViewElencoComandi_internal.Height = 143
                ProgressBarStatoSingoloUpdate.Visible = False
            End If

        End If

    End Sub

    Private Sub TextBoxNomeDataBase_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNomeDataBase.TextChanged
        ' Any change to the name drops the licensed state, so it must be read again for the new
        ' database. It also fires when ShowDialogConDati fills the box before the form is shown.
        Me.SwDataBaseLanleRixLicenziato = False
    End Sub

    Private Sub ButtonSfoglia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSfogliaChiaveAttivazione.Click
        SfogliaFileAttivazione()
    End Sub

    ''' <summary>
    ''' Lets the user pick a key file and validates it. A key is accepted only when
    ''' FormMostraChiaveAttivazione returns True and the key's major.minor equals the assembly's.
    ''' Acceptance sets SwChiaveCaricataValida and enables Next. Rejection clears the flag and
    ''' disables Next.
    ''' </summary>
    Sub SfogliaFileAttivazione()
        Dim AprifileDialogoAttivazione As New OpenFileDialog
        Dim FormMostraChiaveAttivazione As New FormMostraChiaveAttivazione
        ' Four characters is the length of ".dll" including the dot. Example: "C:\Keys\a.dll"
        ' upper-cased ends in ".DLL". For such a path no validation runs here, and the validity
        ' flag and Next keep their current state.
        Const NumeroCaratteriEstensione As Integer = 4

        'Visualizza la finestra comune di Windows per l'apertura del file
        AprifileDialogoAttivazione.InitialDirectory = TextBoxPercorsoChiaveAttivazione.Text
        AprifileDialogoAttivazione.Filter = My.Resources.File_attivazione_di_LanleRix & " (*.lxk)|*.lxk|" & My.Resources.Tutti_i_file & " (*.*)|*.*"
        If AprifileDialogoAttivazione.ShowDialog() = DialogResult.OK Then
            'Setta il testo del Textbox file attivazione
            TextBoxPercorsoChiaveAttivazione.Text = AprifileDialogoAttivazione.FileName
            'Aggiorna il campo con lo stato della chiave selezionata
            If UCase(Microsoft.VisualBasic.Right(Trim(TextBoxPercorsoChiaveAttivazione.Text), NumeroCaratteriEstensione)) = ".DLL" Then
                'Caso in cui si tenta di aprire una libreria DLL
                'Aggiorna il pannello del visualizzatore del contenuto della licenza
                ButtonMostraChiaveAttivazione.Enabled = False
            Else
                'Caso in un file ASCII supportato di attivazione (.lxk)
                'Aggiorna il pannello del visualizzatore del contenuto della licenza
                ButtonMostraChiaveAttivazione.Enabled = True

                'Carica il contenuto del file e verifica la validità dell'assembly
                If FormMostraChiaveAttivazione.ShowDialogConDati(VersioneChiaveAttivazioneSelezionata, _
                                                                 VersioneAssemblyPiùRecente, _
                                                                 TextBoxPercorsoChiaveAttivazione.Text, _
                                                                 IstanzaCorrente.NomeServerCompleto, _
                                                                 TextBoxNomeDataBase.Text, _
                                                                 FormatoDataInterno) Then

                    'Visualizza la validità della chiave a seconda della versione del database e della versione della chiave specificata
                    If VersioneChiaveAttivazioneSelezionata.Major = VersioneAssemblyPiùRecente.Major And VersioneChiaveAttivazioneSelezionata.Minor = VersioneAssemblyPiùRecente.Minor Then
                        LabelImmagineCheckChiave.ImageKey = CHIAVE_VALIDA
                        LabelAvvisoLicenzaIncompatibile.Text = My.Resources.La_chiave_specificata_è_valida
                        LabelAvvisoLicenzaIncompatibile.ForeColor = Color.Black
                        SwChiaveCaricataValida = True
                        ButtonAvanti.Enabled = True
                    Else
                        'caso in cui la chiave non sia valida
                        LabelAvvisoLicenzaIncompatibile.Text = My.Resources.La_chiave_specificata_non_è_valida
                        LabelAvvisoLicenzaIncompatibile.ForeColor = Color.Red
                        LabelImmagineCheckChiave.ImageKey = CHIAVE_NON_VALIDA
                        SwChiaveCaricataValida = False
                        ButtonAvanti.Enabled = False
                    End If
                Else
                    'caso in cui la chiave non sia valida o non possa essere inizializzata
                    LabelAvvisoLicenzaIncompatibile.Text = My.Resources.La_chiave_specificata_non_è_valida
                    LabelAvvisoLicenzaIncompatibile.ForeColor = Color.Red
                    LabelImmagineCheckChiave.ImageKey = CHIAVE_NON_VALIDA
                    SwChiaveCaricataValida = False
                    'Aggiorna il pannello del visualizzatore del contenuto della licenza
                    ButtonAvanti.Enabled = False
                End If
            End If
        End If
    End Sub

    Private Sub ButtonMostraChiaveAttivazione_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMostraChiaveAttivazione.Click
        Dim FormMostraChiaveAttivazione As New FormMostraChiaveAttivazione

        'Carica il contenuto del file
        FormMostraChiaveAttivazione.ShowDialogConDati(New System.Version(0, 0, 0), VersioneAssemblyPiùRecente, TextBoxPercorsoChiaveAttivazione.Text, IstanzaCorrente.NomeServerCompleto, TextBoxNomeDataBase.Text, FormatoDataInterno)

    End Sub

    Private Sub RadioButtonEseguiBackupDefault_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonEseguiBackupDefault.CheckedChanged
        ' This runs on every change of the default option, both when it is selected and when it is
        ' cleared.
        ButtonSfogliaPercorsoReteBackup.Enabled = False
    End Sub

    Private Sub RadioButtonEseguiBackupCartellaDiRete_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonEseguiBackupCartellaDiRete.CheckedChanged
        ' The warning appears only once per form instance.
        If SwPrimaVoltaAvvisoBackupCartellaDiRete Then
            SwPrimaVoltaAvvisoBackupCartellaDiRete = False
            MsgBox(My.Resources.Se_si_sceglie_questa_opzione_è_necessario_specificare_un_percorso_di_rete_che_sia_accessibile_all_account_di_servizio_del_server_SQL, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If
        ButtonSfogliaPercorsoReteBackup.Enabled = True
    End Sub

    Private Sub RadioButtonBackupNonEseguire_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonBackupNonEseguire.CheckedChanged
        ' Checked is tested because CheckedChanged also fires when the button is cleared, and the
        ' warning belongs only to selecting it.
        If RadioButtonBackupNonEseguire.Checked And SwPrimaVoltaAvvisoBackupNonEseguito Then
            SwPrimaVoltaAvvisoBackupNonEseguito = False
            MsgBox(My.Resources.Non_eseguire_un_backup_di_LanleRix_potrebbe_lasciare_il_database_in_uno_stato_non_più_funzionante_qualora_il_processo_di_aggiornamento_dovesse_fallire_Si_consiglia_di_chiedere_all_amministratore_del_database_di_eseguire_manualmente_un_backup_prima_di_avviare_la_procedura, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If
        ButtonSfogliaPercorsoReteBackup.Enabled = False
    End Sub

    Private Sub ButtonSfogliaPercorsoReteBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSfogliaPercorsoReteBackup.Click
        Dim NomeServerCorrente As String = ""
        Dim OpenFileDialogImportazioneFile As New Microsoft.WindowsAPICodePack.Dialogs.CommonOpenFileDialog
        Dim FileDialogResult As Microsoft.WindowsAPICodePack.Dialogs.CommonFileDialogResult

        'Carica il nome del server corrente leggendo i dati dalle variabili di ambiente del sistema
        Try
            NomeServerCorrente = Environment.MachineName
        Catch ex As Exception
            NomeServerCorrente = "localhost"
        End Try

        ' Browsing starts at the UNC root of this machine, e.g. "\\PC01", where its shares are
        ' listed. "localhost" is used when the machine name cannot be read.
        OpenFileDialogImportazioneFile.InitialDirectory = "\\" & NomeServerCorrente
        ' In folder-picker mode FileName holds the chosen folder path.
        OpenFileDialogImportazioneFile.IsFolderPicker = True
        FileDialogResult = OpenFileDialogImportazioneFile.ShowDialog
        If FileDialogResult = Microsoft.WindowsAPICodePack.Dialogs.CommonFileDialogResult.Ok Then
            'Opzioni di scelta del percorso nella maschera "GroupBoxBackupDataBase"
            TextBoxPercorsoBackupCartellaDiRete.Text = OpenFileDialogImportazioneFile.FileName
        End If
    End Sub
End Class
