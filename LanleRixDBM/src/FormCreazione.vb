' Runs a modal wizard that collects a SQL Server target and database settings, then creates or
' checks the LanleRix database there. The constructor finds the newest installed assembly and its
' version, and ShowDialogConDati starts the WMI service, shows the form and hands back the server
' and database names. The Load handler fills a combo box that stays index-aligned with
' ListaIstanzeSQL, and the Back and Next buttons move through panels tracked by PanelCorrente,
' filling IstanzaCorrente and the name, owner and path fields. ButtonOK then runs Crea30 or
' Crea35, chosen by assembly version, on its first click and closes the form on its second.
Imports LanleRix.ModuliComuni
Imports System.IO
Imports System.ServiceProcess
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures

''' -----------------------------------------------------------------------------
''' <summary>
''' This Class provides the Creazione Form 
''' </summary>
''' -----------------------------------------------------------------------------
Public Class FormCreazione

    'GESTIONE ESECUZIONE TASK
    Private SwEsecuzioneTaskLanciata As Boolean = False
    'GESTIONE CONNESSIONE AL SERVER;USATA PER EVITARE DI COSTRUIRE L'OGGETTO OGNI VOLTA
    Private IstanzaCorrente As OggettoIstanzaSQL
    'GESTIONE CREAZIONE DATABASE TRAMITE STORED PROCEDURE
    Private OggettiDatabase30_internal As New OggettiDatabase30
    ''' <summary>
    ''' Each of these two objects is handed only to its own creator in ButtonOK_Click: the 30 object
    ''' goes to Crea30 and this one goes to Crea35.
    ''' </summary>
    Private OggettiDatabase35_internal As New OggettiDatabase35

    'VARIABILI CONNESSIONE 
    Private NomeServerRemoto As String = ""
    ''' <summary>
    ''' Holds the instance part of the remote server text. An empty value makes ButtonAvanti_Click
    ''' build IstanzaCorrente as the server's default instance.
    ''' </summary>
    Private NomeIstanzaRemota As String = ""
    ''' <summary>
    ''' Holds the version read from the remote server. A value equal to 0.0.0 is taken as a failed
    ''' connection, and the wizard stays on the connection panel.
    ''' </summary>
    Private VersioneServerSQLRemoto As System.Version
    Private PiattaformaServerSQLRemoto As String
    ''' <summary>
    ''' Holds X64 only when the remote server reports a platform of "64BIT", compared without regard
    ''' to case. Any other answer is recorded as X86.
    ''' </summary>
    Private TipoArchitetturaServerSQL As TipoArchitetturaSQLServer
    ''' <summary>
    ''' These two strings receive the local and network folder paths from TrovaDirectoryDiCreazione.
    ''' Only the local path is shown in the path text box.
    ''' </summary>
    Private StringaPercorsoLocale As String = ""
    Private StringaPercorsoRete As String = ""
    ''' <summary>
    ''' Holds the dialog's return value. It starts at CANCELLATA on each ShowDialogConDati call and
    ''' becomes CREAZIONE_COMPLETATA_CON_SUCCESSO only on the closing click of ButtonOK, and only
    ''' when a database name is still set.
    ''' </summary>
    Private ValoreRitorno As RitornoFinestra
    ''' <summary>
    ''' Records which panel is visible. Each VisualizzaPanel method sets it, and the Back and Next
    ''' handlers branch on it, so it must always match the group box that is shown.
    ''' </summary>
    Private PanelCorrente As TipoPanel
    Private SwClusterSQL As Boolean = False
    Private NomeServerVirtuale As String = ""
    Private NomeNodoA As String = ""
    Private NomeNodoB As String = ""
    'VARIABILI STATO DEL DATABASE
    Private ListaIstanzeSQL As New System.Collections.ArrayList
    ''' <summary>
    ''' When True, the next Next click on the connection panel looks up the database folder again.
    ''' It is cleared after one lookup and set back to True only when the local combo selection
    ''' changes.
    ''' </summary>
    Private SwPrimaVoltaRecuperaPercorso As Boolean = True
    Private SwDataBaseLanleRixInstallato As Boolean = False
    Private SwDataBaseLanleRixLicenziato As Boolean = False
    Private SwLanleRixConLicenziato As Boolean = False
    Private SwBrariDexLicenziato As Boolean = False
    Private SwErroreProtezioneFramework As Boolean = False
    'VARIABILI UTENTI PASSATI ALLA STORED PROCEDURE
    Private NomeDataBaseDaCreare As String = ""
    ''' <summary>
    ''' These two fields are read from the database panel, trimmed, when Next is clicked there.
    ''' NomeDataBaseDaCreare is later cleared to "" when creation returns 0, and that empty value
    ''' keeps the dialog result at CANCELLATA.
    ''' </summary>
    Private NomeNuovoProprietarioDaAssegnare As String = ""
    Private PercorsoCreazioneDataBase As String = ""
    'VARIABILI DI RITORNO
    Private NomeServerConnessoInterno As String = ""
    ''' <summary>
    ''' These two fields are written only on the closing click of ButtonOK. ShowDialogConDati copies
    ''' them into its ByRef arguments after the dialog returns.
    ''' </summary>
    Private NomeDataBaseCreatoInterno As String = ""

    Public Sub New()
        Dim RegModule As New ChiaviRegistro
        Dim ModuloAssembly As Reflection.Assembly = Nothing
        Dim ModuloVersione As New System.Version(0, 0, 0)
        Dim ModuloDirectory As String = ""
        Dim ModuloPath As String = ""
        Dim SwErrore As Boolean = False


        ' The InitializeComponent() call is required for Windows Forms designer support.
        InitializeComponent()
        'Leggi la versione dell'assembly più recente
        If RegModule.LeggiChiaveLMSoftwareGarbeVoLanleRixNet(ModuloVersione, ModuloDirectory, ModuloPath) = True Then
            'recupero il percorso dell'assembly più recente
            PercorsoAssemblyPiùRecente = ModuloVariabiliGlobali.RecuperaAssemblyPiùRecente(ModuloDirectory)
            Try
                ModuloAssembly = System.Reflection.Assembly.LoadFrom(PercorsoAssemblyPiùRecente)
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            If SwErrore = False Then
                ' The version is rebuilt from Major, Minor, Build and MinorRevision. MinorRevision
                ' is the low 16 bits of Revision, so a revision above 65535 is cut down here.
                VersioneAssemblyPiùRecente = New System.Version(ModuloAssembly.GetName.Version.Major, _
                                                               ModuloAssembly.GetName.Version.Minor, _
                                                               ModuloAssembly.GetName.Version.Build, _
                                                               ModuloAssembly.GetName.Version.MinorRevision)
            Else
                VersioneAssemblyPiùRecente = New System.Version(0, 0, 0, 0)
            End If
        Else
            MsgBox(My.Resources.Impossibile_leggere_le_impostazioni_dell_applicazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Opens the wizard modally and returns its outcome. ShowDialog blocks until the form closes,
    ''' so the ByRef server and database names are filled only after the user has finished or
    ''' cancelled. Both names stay "" unless the closing click of ButtonOK ran.
    ''' </summary>
    Public Function ShowDialogConDati(ByRef NomeServerConnesso As String, ByRef NomeDataBaseCreato As String) As RitornoFinestra

        ' The value is reset on every call, so cancelling, closing the window or a failed creation
        ' all report CANCELLATA.
        ValoreRitorno = RitornoFinestra.CANCELLATA

        ' Impostare il nome della macchina: per il computer locale, il nome della macchina è ".", mentre per il computer remoto, occorre specificare il nome del computer
        ServiceControllerSQLService.MachineName = "."
        ServiceControllerWMI.MachineName = "."

        'Avvia servizio di WMI se non è attivo

        'Richiesta di avvio del servizio se non è attivo
        Try
            ' ServiceController.Start throws when the service is already running or cannot be
            ' started. The empty catch lets the wizard open in either case.
            ServiceControllerWMI.ServiceName = "winmgmt"
            ServiceControllerWMI.Start()
        Catch ex As Exception
            'blocca qualsiasi problema di avvio del servizio di WMI
        End Try

        Me.ShowDialog()

        ' These lines run after the modal loop has ended, so the values come from the closing
        ' click of ButtonOK or stay "" otherwise.
        NomeServerConnesso = NomeServerConnessoInterno
        NomeDataBaseCreato = NomeDataBaseCreatoInterno

        Return ValoreRitorno

    End Function


    ''' <summary>
    ''' Prepares the wizard: localized texts, tab order and default values. It closes at once if the
    ''' current user's identity cannot be read. Otherwise it shows the splash panel and lists the
    ''' local SQL instances. When no instance is usable, the local option is disabled and remote
    ''' mode is forced.
    ''' </summary>
    Private Sub FormCreazione_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Registro As New ChiaviRegistro
        Dim IndiceNextTabIndex As Integer

        Dim ArchitetturaIstanzaCorrente As String = ""
        Dim TitoloForm As String = ""

        'Globalizza tutti i controlli
        GlobalizzaControlli()


        ' With DialogResult set to None, clicking OK or Cancel does not end the modal dialog by
        ' itself. Each click handler decides whether to call Me.Close.
        ButtonAnnulla.DialogResult = DialogResult.None
        ButtonOK.DialogResult = DialogResult.None

        'Imposta il colore di sfondo delle etichette 
        LabelNomeServerRemoto.BackColor = Color.Transparent
        LabelNomeServer.BackColor = Color.Transparent
        LabelUtenteCorrente.BackColor = Color.Transparent
        LabelNomeDataBase.BackColor = Color.Transparent
        LabelProprietarioDataBase.BackColor = Color.Transparent
        LabelPercorsoDataBase.BackColor = Color.Transparent
        LabelNodiCluster.BackColor = Color.Transparent
        CheckBoxIlDatabaseEsisteGià.BackColor = Color.Transparent

        'Elimina il testo dai groupbox
        GroupBoxSplash.Text = ""
        GroupBoxConnessione.Text = ""
        GroupBoxNomeDataBase.Text = ""
        GroupBoxAvvioInstallazione.Text = ""
        GroupBoxInstallazione.Text = ""

        'Scopro la versione dell'assembly
        TitoloForm = "LanleRix " & VersioneAssemblyPiùRecente.Major & "." & VersioneAssemblyPiùRecente.Minor

        'Aggiungo Service Pack e Beta se presenti
        If VersioneAssemblyPiùRecente.Build = 0 Then
            If VersioneBeta <> 0 Then
                TitoloForm = TitoloForm & " beta " & CInt(VersioneBeta)
            End If
            LabelVersione.Text = TitoloForm
        Else
            If VersioneBeta = 0 Then
                LabelVersione.Text = TitoloForm & " (SP" & VersioneAssemblyPiùRecente.Build & ")"
            Else
                LabelVersione.Text = TitoloForm & " (SP" & VersioneAssemblyPiùRecente.Build & " beta " & CInt(VersioneBeta) & ")"
            End If
        End If

        'Assegna i tab order in ordine numerico crescente
        IndiceNextTabIndex = 0

        ' The tab stops are numbered one after another from 0 (the remote option) to 16 (Cancel),
        ' in the order of the lines below. Adding a control in the middle means placing its pair
        ' of lines where it belongs in that sequence.
        RadioButtonInstallazioneRemota.TabIndex = IndiceNextTabIndex
        IndiceNextTabIndex = IndiceNextTabIndex + 1

        TextBoxNomeServerRemoto.TabIndex = IndiceNextTabIndex
        IndiceNextTabIndex = IndiceNextTabIndex + 1

        RadioButtonInstallazioneLocale.TabIndex = IndiceNextTabIndex
        IndiceNextTabIndex = IndiceNextTabIndex + 1

        ComboBoxNomeServer.TabIndex = IndiceNextTabIndex
        IndiceNextTabIndex = IndiceNextTabIndex + 1

        TextBoxNodiCluster.TabIndex = IndiceNextTabIndex
        IndiceNextTabIndex = IndiceNextTabIndex + 1

        TextBoxNomeDataBase.TabIndex = IndiceNextTabIndex
        IndiceNextTabIndex = IndiceNextTabIndex + 1

        CheckBoxIlDatabaseEsisteGià.TabIndex = IndiceNextTabIndex
        IndiceNextTabIndex = IndiceNextTabIndex + 1

        TextBoxUtenteCorrente.TabIndex = IndiceNextTabIndex
        IndiceNextTabIndex = IndiceNextTabIndex + 1

        ButtonUsaUtenteCorrente.TabIndex = IndiceNextTabIndex
        IndiceNextTabIndex = IndiceNextTabIndex + 1

        TextBoxProprietarioDataBase.TabIndex = IndiceNextTabIndex
        IndiceNextTabIndex = IndiceNextTabIndex + 1

        TextBoxPercorsoDataBase.TabIndex = IndiceNextTabIndex
        IndiceNextTabIndex = IndiceNextTabIndex + 1

        ButtonSfoglia.TabIndex = IndiceNextTabIndex
        IndiceNextTabIndex = IndiceNextTabIndex + 1

        ButtonHelp.TabIndex = IndiceNextTabIndex
        IndiceNextTabIndex = IndiceNextTabIndex + 1

        ButtonIndietro.TabIndex = IndiceNextTabIndex
        IndiceNextTabIndex = IndiceNextTabIndex + 1

        ButtonAvanti.TabIndex = IndiceNextTabIndex
        IndiceNextTabIndex = IndiceNextTabIndex + 1

        ButtonOK.TabIndex = IndiceNextTabIndex
        IndiceNextTabIndex = IndiceNextTabIndex + 1

        ButtonAnnulla.TabIndex = IndiceNextTabIndex

        'Carica le impostazioni di default
        TextBoxNomeServerRemoto.Text = ""
        TextBoxNodiCluster.Text = ""
        TextBoxNomeDataBase.Text = "LanleRix"

        Try
            ' Reading the domain and user name can throw under restricted permissions. The flag
            ' below then closes the form rather than leave the owner field unusable.
            TextBoxUtenteCorrente.Text = Environment.UserDomainName & "\" & Environment.UserName
        Catch ex As Exception
            SwErroreProtezioneFramework = True
        End Try
        TextBoxProprietarioDataBase.Text = TextBoxUtenteCorrente.Text

        'Se è presente una mancata autorizzazione di Framework minimizza la richiesta all'utente 
        If SwErroreProtezioneFramework Then
            MsgBox(My.Resources.Alcune_configurazioni_di_protezione_di_Microsoft_Framework_impediscono_a_questo_programma_di_continuare_Impostare_un_livello_di_attendibilità_maggiore_per_questa_applicazione_dalla_console_di_configurazione_di_Microsoft_Framework, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Me.Close()
            Exit Sub
        End If

        VisualizzaPanelSplash()

        Dim NumeroIstanze As Integer
        Dim Contatore As Integer


        'Carica la combobox con le istanze di database
        If Registro.LeggiIstanzeLocaliSQL(ListaIstanzeSQL) Then

            ' Combo items are added in the same order as ListaIstanzeSQL and one per entry, so a
            ' combo SelectedIndex can be used directly as a list index. The Next button and
            ' SelectedIndexChanged both rely on this.
            NumeroIstanze = ListaIstanzeSQL.Count - 1
            For Contatore = 0 To NumeroIstanze

                ' IstanzaCorrente is overwritten on each pass. The SelectedIndex assignment after
                ' the loop raises SelectedIndexChanged, which sets it back to the first entry.
                IstanzaCorrente = CType(ListaIstanzeSQL.Item(Contatore), OggettoIstanzaSQL)

                'Verifica se l'istanza è a 64 o a 32 bit
                Select Case IstanzaCorrente.ArchitetturaIstanza
                    Case TipoArchitetturaSQLServer.IA64
                        ArchitetturaIstanzaCorrente = "ia64"
                    Case TipoArchitetturaSQLServer.X64
                        ArchitetturaIstanzaCorrente = "x64"
                    Case TipoArchitetturaSQLServer.X86
                        ArchitetturaIstanzaCorrente = "x86"
                    Case TipoArchitetturaSQLServer.x86_su_x64
                        ArchitetturaIstanzaCorrente = "x86 on x64"
                End Select

                ' Example: server SRV with instance SQLEXPRESS on x64 is listed as "SRV\SQLEXPRESS
                ' (x64)". For a cluster instance, the node text box is also filled, and a later
                ' cluster entry replaces it.
                If IstanzaCorrente.SwCluster Then
                    If IstanzaCorrente.NomeIstanza <> "" Then
                        ComboBoxNomeServer.Items.Add(IstanzaCorrente.NomeServer & "\" & IstanzaCorrente.NomeIstanza & " (cluster - (" & ArchitetturaIstanzaCorrente & "))")
                    Else
                        ComboBoxNomeServer.Items.Add(IstanzaCorrente.NomeServer & " (cluster - " & ArchitetturaIstanzaCorrente & "))")
                    End If
                    ' Empty node names are skipped one by one. For example, nodes "N1", "", "N3"
                    ' give "N1; N3".
                    TextBoxNodiCluster.Text = IstanzaCorrente.NomeNodo1
                    If IstanzaCorrente.NomeNodo2 <> "" Then TextBoxNodiCluster.Text = TextBoxNodiCluster.Text & "; " & IstanzaCorrente.NomeNodo2
                    If IstanzaCorrente.NomeNodo3 <> "" Then TextBoxNodiCluster.Text = TextBoxNodiCluster.Text & "; " & IstanzaCorrente.NomeNodo3
                    If IstanzaCorrente.NomeNodo4 <> "" Then TextBoxNodiCluster.Text = TextBoxNodiCluster.Text & "; " & IstanzaCorrente.NomeNodo4
                    If IstanzaCorrente.NomeNodo5 <> "" Then TextBoxNodiCluster.Text = TextBoxNodiCluster.Text & "; " & IstanzaCorrente.NomeNodo5
                    If IstanzaCorrente.NomeNodo6 <> "" Then TextBoxNodiCluster.Text = TextBoxNodiCluster.Text & "; " & IstanzaCorrente.NomeNodo6
                    If IstanzaCorrente.NomeNodo7 <> "" Then TextBoxNodiCluster.Text = TextBoxNodiCluster.Text & "; " & IstanzaCorrente.NomeNodo7
                    If IstanzaCorrente.NomeNodo8 <> "" Then TextBoxNodiCluster.Text = TextBoxNodiCluster.Text & "; " & IstanzaCorrente.NomeNodo8
                Else
                    If IstanzaCorrente.NomeIstanza <> "" Then
                        ComboBoxNomeServer.Items.Add(IstanzaCorrente.NomeServer & "\" & IstanzaCorrente.NomeIstanza & " (" & ArchitetturaIstanzaCorrente & ")")
                    Else
                        ComboBoxNomeServer.Items.Add(IstanzaCorrente.NomeServer & " (" & ArchitetturaIstanzaCorrente & ")")
                    End If
                End If
            Next Contatore

            If ListaIstanzeSQL.Count > 0 Then
                ' Selecting index 0 raises SelectedIndexChanged, which sets IstanzaCorrente, the
                ' cluster nodes and the path-lookup flag for the first instance.
                ComboBoxNomeServer.SelectedIndex = 0
            Else
                MsgBox(My.Resources.Non_è_stata_trovata_alcuna_istanza_valida_di_Microsoft_SQL_Server_sul_computer_locale_Sarà_possibile_utilizzare_soltanto_la_procedura_di_creazione_del_database_su_un_server_remoto, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                ' With no local instance listed, the local option and the combo are disabled, so a
                ' Next click from the connection panel can only follow the remote path.
                RadioButtonInstallazioneLocale.Enabled = False
                RadioButtonInstallazioneRemota.Checked = True
                ComboBoxNomeServer.Enabled = False

            End If
        Else
            MsgBox(My.Resources.Errori_riscontrati_durante_il_caricamento_delle_istanze_valide_di_Microsoft_SQL_Server_Risolvere_i_problemi_riscontrati_e_ripetere_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            RadioButtonInstallazioneLocale.Enabled = False
            RadioButtonInstallazioneRemota.Checked = True
            ComboBoxNomeServer.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Fills every visible caption from the resource strings. It runs first in the Load handler.
    ''' The grid must already have the two columns at indices 0 and 1 that get headers here.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        'titoli dell'applicazione
        Me.Text = My.Resources.Creazione_guidata_database
        LabelDescrizioneTask.Text = My.Resources.Creazione_guidata_database

        'parte splash screen
        LabelInizio.Text = My.Resources.Inizio
        LabelSplashSpiegazione.Text = My.Resources.La_procedura_richiederà_una_connessione_valida_a_un_server_Microsoft_SQL_Server_2008_R2_o_versione_superiore_dove_creare_il_database_di_LanleRix & _
                                        ". " & My.Resources.Premere_Avanti_per_proseguire

        'parte di connessione al server
        LabelConnessione.Text = My.Resources.Connessione
        RadioButtonInstallazioneRemota.Text = My.Resources.Connessione_remota
        LabelNomeServerRemoto.Text = My.Resources.Nome_server & "\" & My.Resources.Nome_istanza
        RadioButtonInstallazioneLocale.Text = My.Resources.Connessione_locale
        LabelNomeServer.Text = My.Resources.Nome_server
        LabelNodiCluster.Text = My.Resources.Nodi_del_cluster

        'parte mostrante la barra di progresso
        LabelElencoTask.Text = My.Resources.Creazione_del_database_in_corso & " ..."
        DataGridViewElencoComandi.Columns.Item(0).HeaderText = My.Resources.Passo
        DataGridViewElencoComandi.Columns.Item(1).HeaderText = My.Resources.Risultato

        'parte di visualizzazione dei dati finali
        LabelAvvioInstallazione.Text = My.Resources.Avvio_installazione
        LabelAvvioInstallazioneSpiegazione.Text = My.Resources.Tutti_i_dati_per_la_creazione_del_database_sono_stati_raccolti
        LabelAvvioInstallazioneNotaFinale.Text = My.Resources.Premere_OK_per_completare_l_installazione

        'parte di richiesta di nome database
        LabelDataBase.Text = My.Resources.Database
        LabelNomeDataBase.Text = My.Resources.Nome_database
        CheckBoxIlDatabaseEsisteGià.Text = My.Resources.Il_database_esiste_già
        LabelUtenteCorrente.Text = My.Resources.Utente_corrente
        LabelProprietarioDataBase.Text = My.Resources.Proprietario_del_database
        LabelPercorsoDataBase.Text = My.Resources.Percorso_di_creazione_database

        'parte dei bottoni
        ButtonIndietro.Text = "< " & My.Resources.Indietro
        ButtonAvanti.Text = My.Resources.Avanti & " >"
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    ''' <summary>
    ''' Steps back one panel based on PanelCorrente. The license and backup panels have no case that
    ''' acts. The progress panel has no case either, since Back is disabled while it is shown.
    ''' </summary>
    Private Sub ButtonIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIndietro.Click


        Select Case PanelCorrente
            Case TipoPanel.CONNESSIONE_SERVER
                'Cambio la tabella dei controlli per renderla visibile
                VisualizzaPanelSplash()

            Case TipoPanel.NOME_DATABASE
                'Cambio la tabella dei controlli per renderla visibile
                VisualizzaPanelConnessioneServer()
            Case TipoPanel.AVVISO_LICENZA_NECESSARIA
                'Non mostra lo stesso pannello due volte (IGNORATO)

            Case TipoPanel.RIEPILOGO_FINALE
                ' This undoes what the Next button did when it reached the summary: OK goes back
                ' to disabled and Next to enabled.
                VisualizzaPanelNomeDataBase()
                ButtonOK.Enabled = False
                ButtonAvanti.Enabled = True

            Case TipoPanel.BACKUP
                'Non mostra lo stesso pannello due volte(IGNORATO)

        End Select

    End Sub

    ''' <summary>
    ''' Moves forward one panel after checking the data of the current one. On the connection panel
    ''' it resolves IstanzaCorrente and, once per selection, the creation folder. On the database
    ''' panel it checks the owner, the cluster path and whether the database exists, then shows the
    ''' summary. A failed check shows a message and stays on the same panel.
    ''' </summary>
    Private Sub ButtonAvanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAvanti.Click

        'Profilazione - Creazione del database
        Dim Profilazione As SP
        Profilazione = New SP(60)

        Dim SwConnessioneEseguita As Boolean = False
        Dim SwErroreConnessione As Boolean = False
        Dim SwConnessioneValida As Boolean
        Dim MessaggioErrore As String = ""


        'Trasforma il cursore in un'icona a clessidra
        TopMost = False
        Cursor = Cursors.WaitCursor


        Select Case PanelCorrente
            Case TipoPanel.SPLASH
                'Cambio la tabella dei controlli per renderla visibile
                VisualizzaPanelConnessioneServer()

            Case TipoPanel.CONNESSIONE_SERVER
                If RadioButtonInstallazioneRemota.Checked Then
                    'VERIFICA SE LA CONNESSIONE E' LOCALE
                    If Trim(TextBoxNomeServerRemoto.Text) <> "" Then

                        ' Both helpers work on the same trimmed text. An empty instance part leads
                        ' to the default-instance construction below.
                        NomeServerRemoto = RitornaNomeServer(Trim(TextBoxNomeServerRemoto.Text))
                        NomeIstanzaRemota = RitornaNomeIstanza(Trim(TextBoxNomeServerRemoto.Text))
                        'prende la versione del database
                        VersioneServerSQLRemoto = ServerSQLLeggiVersioneServerSQL(NomeServerRemoto, NomeIstanzaRemota, True, "", "")
                        ' A version equal to 0.0.0 is how a failed version read shows up. In that
                        ' case the platform is not read and the wizard stays on the connection
                        ' panel.
                        If VersioneServerSQLRemoto <> New System.Version(0, 0, 0) Then
                            'Prende la piattaforma del database
                            PiattaformaServerSQLRemoto = ServerSQLLeggiPiattaformaServerSQL(NomeServerRemoto, NomeIstanzaRemota, True, "", "")
                            If UCase(PiattaformaServerSQLRemoto) = "64BIT" Then
                                TipoArchitetturaServerSQL = TipoArchitetturaSQLServer.X64
                            Else
                                TipoArchitetturaServerSQL = TipoArchitetturaSQLServer.X86
                            End If

                            'Costruisce l'oggetto
                            If Trim(NomeIstanzaRemota) = "" Then
                                'La connessione indicata nella textbox non prevede un'istanza specifica 
                                'Costruisce l'oggetto e utilizza il server specificato come se fosse l'istanza di default del server stesso
                                IstanzaCorrente = New OggettoIstanzaSQL(True, _
                                                                        False, _
                                                                        NomeServerRemoto, _
                                                                        "", _
                                                                        "", _
                                                                        "", _
                                                                        "", _
                                                                        "", _
                                                                        "", _
                                                                        "", _
                                                                        "", _
                                                                        "", _
                                                                        "", _
                                                                        "", _
                                                                        VersioneServerSQLRemoto, _
                                                                        TipoArchitetturaServerSQL, _
                                                                        True, _
                                                                        "", _
                                                                        "")
                            Else
                                'La connessione indicata nella textbox prevede un'istanza dedicata (SQLEXPRESS, PERSONAL, ECC)
                                IstanzaCorrente = New OggettoIstanzaSQL(False, _
                                                                         False, _
                                                                         NomeServerRemoto, _
                                                                         NomeIstanzaRemota, _
                                                                         "", _
                                                                         "", _
                                                                         "", _
                                                                         "", _
                                                                         "", _
                                                                         "", _
                                                                         "", _
                                                                         "", _
                                                                         "", _
                                                                         "", _
                                                                         VersioneServerSQLRemoto, _
                                                                         TipoArchitetturaServerSQL, _
                                                                         True, _
                                                                         "", _
                                                                         "")

                            End If

                            ' Remote lookups pass the instance's own connection settings. Since
                            ' only the combo resets this flag, changing the remote server text
                            ' after a first lookup keeps the path found earlier.
                            If SwPrimaVoltaRecuperaPercorso Then
                                SwPrimaVoltaRecuperaPercorso = False
                                'Esegue il codice per recuperare il percorso della cartella di creazione del database
                                If TrovaDirectoryDiCreazione(IstanzaCorrente.NomeServer, _
                                                                  IstanzaCorrente.NomeIstanza, _
                                                                  StringaPercorsoLocale, _
                                                                  StringaPercorsoRete, _
                                                                  MessaggioErrore, _
                                                                  IstanzaCorrente.SwConnessioneTrusted, _
                                                                  IstanzaCorrente.NomeUtenteSQL, _
                                                                  IstanzaCorrente.PasswordUtenteSQL) Then
                                    ' On failure the error text is put into the path box instead
                                    ' of a path. The user sees it where the path would go and can
                                    ' replace it before continuing.
                                    TextBoxPercorsoDataBase.Text = StringaPercorsoLocale
                                Else
                                    'Non imposta la variabile che indica la locazione del database
                                    TextBoxPercorsoDataBase.Text = MessaggioErrore
                                End If

                            End If

                            'connessione effettuata, passaggio al pannello successivo
                            VisualizzaPanelNomeDataBase()
                        Else
                            'segnala l'utente che non è possibile proseguire senza una connessione valida
                            MsgBox(My.Resources.Impossibile_proseguire_Manca_una_connessione_valida_a_Microsoft_SQL_Server, MsgBoxStyle.Critical, My.Resources.Attenzione)
                        End If
                    Else
                        MsgBox(My.Resources.Impossibile_proseguire_Manca_una_connessione_valida_a_Microsoft_SQL_Server, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If

                Else
                    'SI TRATTA DI UNA CONNESSIONE LOCALE
                    If Trim(ComboBoxNomeServer.SelectedItem.ToString) <> "" Then

                        'IMPOSTA L'ISTANZA CORRENTE A QUELLA DELLA COMBOBOX PER EVITARE DI RILEGGERE IL REGISTRO
                        IstanzaCorrente = CType(ListaIstanzeSQL.Item(ComboBoxNomeServer.SelectedIndex), OggettoIstanzaSQL)

                        ' Only a non-cluster local instance has its SQL service confirmed. A
                        ' cluster instance is accepted without that check.
                        If IstanzaCorrente.SwCluster = False Then
                            'SI TRATTA DI UNA CONNESSIONE LOCAL AL SERVER
                            SwConnessioneEseguita = ConfermaAvvioServizioSQLServer(IstanzaCorrente)

                        Else
                            'SI TRATTA DI UN CLUSTER SQL
                            SwConnessioneEseguita = True
                        End If


                        If SwConnessioneEseguita Then

                            If SwPrimaVoltaRecuperaPercorso Then
                                SwPrimaVoltaRecuperaPercorso = False
                                ' Local lookups always use a trusted connection with empty SQL
                                ' credentials, unlike the remote branch.
                                If TrovaDirectoryDiCreazione(IstanzaCorrente.NomeServer, _
                                                                        IstanzaCorrente.NomeIstanza, _
                                                                        StringaPercorsoLocale, _
                                                                        StringaPercorsoRete, _
                                                                        MessaggioErrore, _
                                                                        True, _
                                                                        "", _
                                                                        "") Then
                                    TextBoxPercorsoDataBase.Text = StringaPercorsoLocale
                                Else
                                    TextBoxPercorsoDataBase.Text = MessaggioErrore
                                End If
                            End If

                            'connessione effettuata, passaggio al pannello successivo
                            VisualizzaPanelNomeDataBase()

                        Else
                            'segnala l'utente che non è possibile proseguire senza una connessione valida
                            MsgBox(My.Resources.Impossibile_proseguire_Non_è_stato_possibile_avviare_il_servizio_Microsoft_SQL_Server, MsgBoxStyle.Critical, My.Resources.Attenzione)

                        End If

                    Else
                        'segnala l'utente che non è possibile proseguire senza una connessione valida
                        MsgBox(My.Resources.Impossibile_proseguire_Manca_una_connessione_valida_a_Microsoft_SQL_Server, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                End If

            Case TipoPanel.NOME_DATABASE

                ' The three values are trimmed and stored here, and ButtonOK_Click later reads the
                ' stored name. The path and owner handed to the creators, however, are read again
                ' from the text boxes.
                NomeDataBaseDaCreare = Trim(TextBoxNomeDataBase.Text)
                NomeNuovoProprietarioDaAssegnare = Trim(TextBoxProprietarioDataBase.Text)
                PercorsoCreazioneDataBase = Trim(TextBoxPercorsoDataBase.Text)

                ' The owner must pass UtenteNT. The error message describes the required form as a
                ' domain name and user name, with SQL logins not allowed. On failure an error icon
                ' is also set on the owner box, and the TextChanged handler clears it on the next
                ' edit.
                If UtenteNT(NomeNuovoProprietarioDaAssegnare) Then
                    'verificare file/cartella
                    If IstanzaCorrente.SwCluster = True Then
                        ButtonSfoglia.Enabled = False
                        ' On a cluster, the creation path must exist as seen from this machine.
                        ' When it does not, the message says the local node is not the active one.
                        ' Browsing is also disabled for clusters.
                        If Not My.Computer.FileSystem.DirectoryExists(PercorsoCreazioneDataBase) Then
                            'Il nodo attivo non è quello di default per l'istanza su cui stiamo cercando di installare il database
                            MsgBox(My.Resources.Il_nodo_locale_del_cluster_non_è_attivo_Occorre_spostare_il_servizio_su_questo_nodo_per_poter_proseguire, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            SwErroreConnessione = True

                        End If

                    End If

                    If SwErroreConnessione Then
                        'Fine delle operazioni
                    Else

                        ' DataBaseGiàPresente returns True when the database exists. The checkbox
                        ' reverses the rule: unchecked means the name must be free, checked means
                        ' it must already exist. Both checks use a trusted connection with blank
                        ' credentials.
                        If CheckBoxIlDatabaseEsisteGià.Checked = False Then
                            SwConnessioneValida = DataBaseGiàPresente(IstanzaCorrente.NomeServer, _
                                                                   IstanzaCorrente.NomeIstanza, _
                                                                   NomeDataBaseDaCreare, _
                                                                   True, _
                                                                   "", "")

                            If SwConnessioneValida = False Then
                                'SI PASSA AL PANNELLO FINALE

                                VisualizzaPanelRiepilogoFinale()
                                ' The summary panel enables Next, so Next is turned off again here
                                ' and OK becomes the only way forward.
                                ButtonOK.Enabled = True
                                ButtonAvanti.Enabled = False
                            Else
                                MsgBox(My.Resources.Un_database_con_il_nome_specificato_è_già_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If
                        Else
                            'VERIFICA DELLA PRESENZA DEL DATABASE
                            SwConnessioneValida = DataBaseGiàPresente(IstanzaCorrente.NomeServer, _
                                                                   IstanzaCorrente.NomeIstanza, _
                                                                   NomeDataBaseDaCreare, _
                                                                   True, _
                                                                   "", "")

                            If SwConnessioneValida = True Then
                                'SI PASSA AL PANNELLO FINALE
                                VisualizzaPanelRiepilogoFinale()
                                ButtonOK.Enabled = True
                                ButtonAvanti.Enabled = False
                            Else
                                MsgBox(My.Resources.Il_database_non_è_stato_trovato, MsgBoxStyle.Critical, My.Resources.Attenzione)
                            End If

                        End If

                    End If

                Else

                    MsgBox(My.Resources.L_utente_proprietario_deve_essere_specificato_nella_forma_Nome_Dominio_Nome_Utente_Non_possono_essere_usati_utenti_di_tipo_SQL, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Me.ErrorProviderErroriForm.SetError(TextBoxProprietarioDataBase, My.Resources.L_utente_proprietario_deve_essere_specificato_nella_forma_Nome_Dominio_Nome_Utente_Non_possono_essere_usati_utenti_di_tipo_SQL)

                End If

        End Select

        'Ripristina il cursore ad una freccia 
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Has two roles set by SwEsecuzioneTaskLanciata. The first click shows the progress panel,
    ''' runs the creator that matches the assembly version and turns OK into a Close button. The
    ''' second click copies the results into the return fields and closes the form. Both creator
    ''' objects are built on every click, but only the first click uses them.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        Dim OperazioniCrea30 As Crea30
        Dim OperazioniCrea35 As Crea35

        OperazioniCrea30 = New Crea30(RadioButtonInstallazioneRemota.Checked, _
                                CheckBoxIlDatabaseEsisteGià.Checked, IstanzaCorrente.NomeServerCompleto, _
                                NomeDataBaseDaCreare, ConnectionTimeOut, _
                                PercorsoAssemblyPiùRecente, _
                                TextBoxPercorsoDataBase.Text, _
                                TextBoxProprietarioDataBase.Text, _
                                DataGridViewElencoComandi, _
                                ProgressBarStatoInstallazione, _
                                IstanzaCorrente, _
                                OggettiDatabase30_internal)

        OperazioniCrea35 = New Crea35(RadioButtonInstallazioneRemota.Checked, _
                                CheckBoxIlDatabaseEsisteGià.Checked, IstanzaCorrente.NomeServerCompleto, _
                                NomeDataBaseDaCreare, ConnectionTimeOut, _
                                PercorsoAssemblyPiùRecente, _
                                TextBoxPercorsoDataBase.Text, _
                                TextBoxProprietarioDataBase.Text, _
                                DataGridViewElencoComandi, _
                                ProgressBarStatoInstallazione, _
                                IstanzaCorrente, _
                                OggettiDatabase35_internal)

        ' The flag is set before creation starts, so any later click takes the closing branch and
        ' creation never runs twice.
        If SwEsecuzioneTaskLanciata = False Then

            SwEsecuzioneTaskLanciata = True

            'ESEGUE IL CAMBIO PANNELLO PRIMA DELLA RICHIESTA DI ESECUZIONE
            VisualizzaPanelProgressoInstallazione()
            ProgressBarStatoInstallazione.Visible = True
            ProgressBarStatoInstallazione.Value = 0

            Dim VersioneCiclo As Version
            VersioneCiclo = VersioneAssemblyPiùRecenteCompatta
            ' Versions are compared in order. 2.5.4864 matches only exactly and creates with
            ' target 3.0.0. 3.0.1 through 3.0.3 use Crea30, and 3.5.0 or higher uses Crea35.
            ' Anything else, such as 3.2.0, shows an error and closes the form with the result
            ' still CANCELLATA.
            Select Case VersioneCiclo
                Case New System.Version(2, 5, 4864)
                    MsgBox(My.Resources.Questa_versione_del_database_di_LanleRix_non_è_compatibile_con_versioni_di_Microsoft_SQL_Server_superiori_alla_versione_2008_R2, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    ' Each creator is called twice. The first call, with True, returns the value
                    ' used as the progress bar's maximum. The second call, with False, does the
                    ' work. When it returns 0, the database name is cleared, so the closing click
                    ' reports no creation.
                    ProgressBarStatoInstallazione.Maximum = OperazioniCrea30.EseguiCreazione(True, New System.Version(3, 0, 0))
                    If OperazioniCrea30.EseguiCreazione(False, New System.Version(3, 0, 0)) = 0 Then
                        'note per aggiornamento quadro di controllo prima dalla chiusura
                        NomeDataBaseDaCreare = ""
                    End If
                Case New System.Version(3, 0, 1) To New System.Version(3, 0, 3)
                    ProgressBarStatoInstallazione.Maximum = OperazioniCrea30.EseguiCreazione(True, VersioneAssemblyPiùRecenteCompatta)
                    If OperazioniCrea30.EseguiCreazione(False, VersioneAssemblyPiùRecenteCompatta) = 0 Then
                        'note per aggiornamento quadro di controllo prima dalla chiusura
                        NomeDataBaseDaCreare = ""
                    End If
                Case Is >= New System.Version(3, 5, 0)
                    ProgressBarStatoInstallazione.Maximum = OperazioniCrea35.EseguiCreazione(True, VersioneAssemblyPiùRecenteCompatta)
                    If OperazioniCrea35.EseguiCreazione(False, VersioneAssemblyPiùRecenteCompatta) = 0 Then
                        'note per aggiornamento quadro di controllo prima dalla chiusura
                        NomeDataBaseDaCreare = ""
                    End If
                Case Else
                    MsgBox(My.Resources.LanleRix_Console_non_contiene_le_informazioni_per_creare_un_database_di_questa_versione, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    Me.Close()
            End Select


            ProgressBarStatoInstallazione.Value = 0
            ProgressBarStatoInstallazione.Visible = True
            ProgressBarStatoInstallazione.Visible = False

            ' Cancel stays disabled from the progress panel, so the renamed OK button is now the
            ' way out. Save is enabled so the step grid can be exported.
            ButtonSalva.Enabled = True
            ButtonOK.Enabled = True
            ButtonOK.Text = My.Resources.Chiudi
            ButtonOK.Select()

        Else
            NomeServerConnessoInterno = IstanzaCorrente.NomeServerCompleto
            NomeDataBaseCreatoInterno = NomeDataBaseDaCreare
            ' The success result depends only on the name still being non-empty. A creator that
            ' returned 0 cleared it, and the dialog then reports CANCELLATA.
            If NomeDataBaseDaCreare <> "" Then ValoreRitorno = RitornoFinestra.CREAZIONE_COMPLETATA_CON_SUCCESSO
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Each VisualizzaPanel method sets PanelCorrente and shows exactly one of the five group
    ''' boxes. It also sets which buttons are enabled and which one answers the Enter key. The
    ''' splash panel is the first, so Back is disabled there.
    ''' </summary>
    Public Sub VisualizzaPanelSplash()
        'Cambio la tabella dei controlli per renderla visibile
        PanelCorrente = TipoPanel.SPLASH
        GroupBoxSplash.Visible = True
        GroupBoxConnessione.Visible = False
        GroupBoxNomeDataBase.Visible = False
        GroupBoxAvvioInstallazione.Visible = False
        GroupBoxInstallazione.Visible = False

        ButtonIndietro.Enabled = False
        ButtonAvanti.Enabled = True

        Me.AcceptButton = ButtonAvanti
        ButtonAvanti.Select()

    End Sub

    ''' <summary>
    ''' Next is left as it was: the splash panel and SelectedIndexChanged enable it, so it is
    ''' already on when this panel appears.
    ''' </summary>
    Public Sub VisualizzaPanelConnessioneServer()
        'Cambio la tabella dei controlli per renderla visibile
        PanelCorrente = TipoPanel.CONNESSIONE_SERVER
        GroupBoxSplash.Visible = False
        GroupBoxConnessione.Visible = True
        GroupBoxNomeDataBase.Visible = False
        GroupBoxAvvioInstallazione.Visible = False
        GroupBoxInstallazione.Visible = False

        ButtonIndietro.Enabled = True

        Me.AcceptButton = ButtonAvanti
        RadioButtonInstallazioneRemota.Select()
    End Sub

    Public Sub VisualizzaPanelNomeDataBase()
        'Cambio la tabella dei controlli per renderla visibile
        PanelCorrente = TipoPanel.NOME_DATABASE
        GroupBoxSplash.Visible = False
        GroupBoxConnessione.Visible = False
        GroupBoxNomeDataBase.Visible = True
        GroupBoxAvvioInstallazione.Visible = False
        GroupBoxInstallazione.Visible = False

        ButtonIndietro.Enabled = True
        ButtonAvanti.Enabled = True

        Me.AcceptButton = ButtonAvanti
        TextBoxNomeDataBase.Select()
    End Sub

    ''' <summary>
    ''' Next is enabled here, but both callers in ButtonAvanti_Click disable it right after and
    ''' enable OK, which Enter also triggers.
    ''' </summary>
    Public Sub VisualizzaPanelRiepilogoFinale()
        'Cambio la tabella dei controlli per renderla visibile
        PanelCorrente = TipoPanel.RIEPILOGO_FINALE
        GroupBoxSplash.Visible = False
        GroupBoxConnessione.Visible = False
        GroupBoxNomeDataBase.Visible = False
        GroupBoxAvvioInstallazione.Visible = True
        GroupBoxInstallazione.Visible = False
        ButtonIndietro.Enabled = True
        ButtonAvanti.Enabled = True

        Me.AcceptButton = ButtonOK

    End Sub

    ''' <summary>
    ''' All four navigation buttons are disabled while creation runs. ButtonOK_Click re-enables only
    ''' OK once the creator returns.
    ''' </summary>
    Public Sub VisualizzaPanelProgressoInstallazione()
        'Cambio la tabella dei controlli per renderla visibile
        PanelCorrente = TipoPanel.PROGRESSO_OPERAZIONI
        GroupBoxSplash.Visible = False
        GroupBoxConnessione.Visible = False
        GroupBoxNomeDataBase.Visible = False
        GroupBoxAvvioInstallazione.Visible = False
        GroupBoxInstallazione.Visible = True
        ButtonIndietro.Enabled = False
        ButtonAvanti.Enabled = False
        ButtonOK.Enabled = False
        ButtonAnnulla.Enabled = False

        Me.AcceptButton = ButtonOK

    End Sub

    ''' <summary>
    ''' Picks a folder on this machine, starting from the current path text. The box changes only
    ''' when the user confirms with OK. The remote option and the existing-database checkbox disable
    ''' this button, and so does the cluster check on Next.
    ''' </summary>
    Private Sub ButtonSfoglia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSfoglia.Click
        Dim DirectoryDaAprire As New FolderBrowserDialog
        DirectoryDaAprire.RootFolder = System.Environment.SpecialFolder.MyComputer
        DirectoryDaAprire.ShowNewFolderButton = False
        DirectoryDaAprire.SelectedPath = TextBoxPercorsoDataBase.Text
        If DirectoryDaAprire.ShowDialog = Windows.Forms.DialogResult.OK Then
            TextBoxPercorsoDataBase.Text = DirectoryDaAprire.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Opens the help topic for this wizard. The file path is the program folder read from the
    ''' registry joined directly to the help file name. When the folder cannot be read, only a
    ''' message is shown.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        Dim ModuloHelp As Help35
        ModuloHelp = New Help35
        Dim ModuloComuni As ModuliComuni.ModuliComuni = New ModuliComuni.ModuliComuni(30)
        Dim CartellaProgrammi As String = ""

        If LeggiChiaveGarbeVoCartellaProgrammi(CartellaProgrammi) Then
            ModuloComuni.ShowHelp(Me, CartellaProgrammi & ModuloHelp.HelpFile, HelpNavigator.Topic, ModuloHelp.TPConsoleDatabaseCreazioneDataBase)
        Else
            MsgBox(My.Resources.La_guida_in_linea_non_è_stata_trovata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Runs when the local selection changes, including the SelectedIndex set in Load. It makes the
    ''' chosen list entry current and re-arms the folder lookup for the next Next click. It also
    ''' refreshes the cluster node text, which is cleared for non-cluster instances.
    ''' </summary>
    Private Sub ComboBoxNomeServer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxNomeServer.SelectedIndexChanged

        SwPrimaVoltaRecuperaPercorso = True
        ' SelectedIndex is used directly as a list index, which depends on the combo and
        ' ListaIstanzeSQL being filled in the same order.
        IstanzaCorrente = CType(ListaIstanzeSQL.Item(ComboBoxNomeServer.SelectedIndex), OggettoIstanzaSQL)
        If IstanzaCorrente.SwCluster Then

            TextBoxNodiCluster.Text = IstanzaCorrente.NomeNodo1
            If IstanzaCorrente.NomeNodo2 <> "" Then TextBoxNodiCluster.Text = TextBoxNodiCluster.Text & "; " & IstanzaCorrente.NomeNodo2
            If IstanzaCorrente.NomeNodo3 <> "" Then TextBoxNodiCluster.Text = TextBoxNodiCluster.Text & "; " & IstanzaCorrente.NomeNodo3
            If IstanzaCorrente.NomeNodo4 <> "" Then TextBoxNodiCluster.Text = TextBoxNodiCluster.Text & "; " & IstanzaCorrente.NomeNodo4
            If IstanzaCorrente.NomeNodo5 <> "" Then TextBoxNodiCluster.Text = TextBoxNodiCluster.Text & "; " & IstanzaCorrente.NomeNodo5
            If IstanzaCorrente.NomeNodo6 <> "" Then TextBoxNodiCluster.Text = TextBoxNodiCluster.Text & "; " & IstanzaCorrente.NomeNodo6
            If IstanzaCorrente.NomeNodo7 <> "" Then TextBoxNodiCluster.Text = TextBoxNodiCluster.Text & "; " & IstanzaCorrente.NomeNodo7
            If IstanzaCorrente.NomeNodo8 <> "" Then TextBoxNodiCluster.Text = TextBoxNodiCluster.Text & "; " & IstanzaCorrente.NomeNodo8
        Else
            TextBoxNodiCluster.Text = ""
        End If
        ButtonAvanti.Enabled = True
    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' The form closes only after a Yes answer, and ValoreRitorno stays CANCELLATA.
        If MsgBox(My.Resources.Vuoi_annullare_questa_procedura, MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Exports the step grid to a text file. Each row writes its visible columns separated by tabs
    ''' and always ends with a line break after the last column. For example, a row with step "X"
    ''' and result "OK" becomes "X&lt;TAB&gt;OK". The grid shrinks from 143 to 114 pixels to make
    ''' room for the progress bar, and the Finally block restores the height and hides the bar.
    ''' </summary>
    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click

        'Apre la finestra di dialogo colleggata ad un oggetto Stream
        Dim FinestraFiles As SaveFileDialog
        FinestraFiles = New SaveFileDialog

        Dim StreamFilePerOutput As System.IO.Stream
        Dim ComandoWriteFileDiLog As System.IO.StreamWriter
        Dim IndiceColonne As Integer
        Dim IndiceRighe As Integer

        'Impostare le altre informazioni sulla finestra di dialogo
        FinestraFiles.DefaultExt = "txt"
        FinestraFiles.Filter = My.Resources.Tutti_i_file & " (*.*)|*.*|" & My.Resources.File_TXT & " (*.txt)|*.txt"
        ' FilterIndex is 1-based, so 2 selects the TXT entry of the filter string above.
        FinestraFiles.FilterIndex = 2
        FinestraFiles.RestoreDirectory = True

        If FinestraFiles.ShowDialog = Windows.Forms.DialogResult.OK Then

            DataGridViewElencoComandi.Height = 114
            ProgressBarStatoInstallazione.Value = 0
            ProgressBarStatoInstallazione.Visible = True

            StreamFilePerOutput = FinestraFiles.OpenFile
            'apre lo stream di output
            ComandoWriteFileDiLog = New System.IO.StreamWriter(StreamFilePerOutput)

            Try
            If Not (ComandoWriteFileDiLog Is Nothing) Then

                ' scrive il contenuto del datagrid nello stream di output
                ProgressBarStatoInstallazione.Maximum = DataGridViewElencoComandi.Rows.Count - 1
                For IndiceRighe = 0 To DataGridViewElencoComandi.Rows.Count - 1
                    ProgressBarStatoInstallazione.Value = IndiceRighe
                    For IndiceColonne = 0 To DataGridViewElencoComandi.Columns.Count - 1
                        ' Every column except the last is followed by a tab when visible. The last
                        ' column ends the line even when it is hidden, so each grid row gives
                        ' exactly one line.
                        If IndiceColonne < DataGridViewElencoComandi.Columns.Count - 1 Then
                            If DataGridViewElencoComandi.Columns.Item(IndiceColonne).Visible Then
                                ComandoWriteFileDiLog.Write(DataGridViewElencoComandi.Item(IndiceColonne, IndiceRighe).Value.ToString & vbTab)
                            End If
                        Else
                            If DataGridViewElencoComandi.Columns.Item(IndiceColonne).Visible Then
                                ComandoWriteFileDiLog.Write(DataGridViewElencoComandi.Item(IndiceColonne, IndiceRighe).Value.ToString)
                            End If
                            ComandoWriteFileDiLog.WriteLine("")
                        End If

                    Next IndiceColonne
                Next IndiceRighe

                ComandoWriteFileDiLog.Close()
                MsgBox(My.Resources.File_salvato_correttamente, MsgBoxStyle.Information, My.Resources.Salvataggio_elenco)

            End If
            Finally
                ComandoWriteFileDiLog.Close()
                DataGridViewElencoComandi.Height = 143
                ProgressBarStatoInstallazione.Visible = False
            End Try


        End If

    End Sub


    ''' <summary>
    ''' Remote mode enables the server text box and disables the local combo and the folder browser,
    ''' because the browser can only show this machine's folders.
    ''' </summary>
    Private Sub RadioButtonInstallazioneRemota_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonInstallazioneRemota.CheckedChanged

        If RadioButtonInstallazioneRemota.Checked Then

            TextBoxNomeServerRemoto.Enabled = True
            ComboBoxNomeServer.Enabled = False
            ButtonSfoglia.Enabled = False
        Else

            TextBoxNomeServerRemoto.Enabled = False
            ComboBoxNomeServer.Enabled = True
            ButtonSfoglia.Enabled = True
        End If

    End Sub


    ''' <summary>
    ''' This handler checks the remote option, not the local one. Both radio handlers therefore
    ''' apply the same state, and either can fire on a switch without the results disagreeing.
    ''' </summary>
    Private Sub RadioButtonInstallazioneLocale_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonInstallazioneLocale.CheckedChanged

        If RadioButtonInstallazioneRemota.Checked Then

            TextBoxNomeServerRemoto.Enabled = True
            ComboBoxNomeServer.Enabled = False
            ButtonSfoglia.Enabled = False

        Else

            TextBoxNomeServerRemoto.Enabled = False
            ComboBoxNomeServer.Enabled = True

            ButtonSfoglia.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' When the database already exists, the owner box, the use-current-user button and the browser
    ''' are disabled. The path box itself stays enabled. The radio handlers also set the browser
    ''' button, so the last handler to run decides its state.
    ''' </summary>
    Private Sub CheckBoxIlDatabaseEsisteGià_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxIlDatabaseEsisteGià.CheckedChanged
        If CheckBoxIlDatabaseEsisteGià.Checked Then

            ButtonSfoglia.Enabled = False
            ButtonUsaUtenteCorrente.Enabled = False
            TextBoxProprietarioDataBase.Enabled = False

        Else

            ButtonSfoglia.Enabled = True
            ButtonUsaUtenteCorrente.Enabled = True
            TextBoxProprietarioDataBase.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' Copies the displayed Windows user into the owner box. That also fires TextChanged, which
    ''' clears any owner error icon.
    ''' </summary>
    Private Sub ButtonUsaUtenteCorrente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUsaUtenteCorrente.Click
        TextBoxProprietarioDataBase.Text = TextBoxUtenteCorrente.Text
        ButtonAvanti.Select()
    End Sub

    Private Sub TextBoxProprietarioDataBase_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxProprietarioDataBase.TextChanged
        ' Setting an empty string removes the error icon placed by a failed owner check on the
        ' database panel.
        ErrorProviderErroriForm.SetError(Me.TextBoxProprietarioDataBase, "")
    End Sub

End Class
