' Drives a modal dialog that installs, updates or removes a connector package by running msiexec,
' choosing the path from the connector's InstallAction and the installed version it is given.
' ShowDialogConDati first loads the state every step needs (metadata, registry paths, download
' folder) and opens the form only if the registry read succeeded. The Shown handler then runs the
' steps in order: stop the Windows service if needed, uninstall by product code, download the
' .msi, install it. Each step looks synchronous to its caller because it spins on
' Application.DoEvents until an event handler clears a shared flag, either on process exit or on
' download completion. Results appear in LabelProgressoParziale, and ValoreRitorno becomes True
' only when the final step of the chosen path succeeds.
Imports System.ServiceProcess
Imports DormeNix.Metadata
Imports LanleRix.StoredProcedures
Imports System.Net
Imports System.IO
Imports LanleRix.Registry
Public Class FormDisinstallaInstallaConnettore
    ''' <summary>
    ''' Double-quote character, wrapped around every path passed to msiexec so that paths containing
    ''' spaces stay single arguments.
    ''' </summary>
    Private Const VIRGOLETTE As String = Chr(34)
    ''' <summary>
    ''' One WebClient per initialisation; DownloadFileInBackground attaches its handlers and
    ''' ButtonClose_Click can cancel its pending download.
    ''' </summary>
    Private IstanzaClientWeb As WebClient
    Private ConnettoreCorrente As OpenConnector
    ''' <summary>
    ''' Set just before msiexec starts and cleared by ProcessoInstallazioneTerminato when the
    ''' process exits; LanciaMSIEXEC busy-waits on it and ButtonClose_Click reads it.
    ''' </summary>
    Private SwProcessoInstallazioneModuloInEsecuzione As Boolean = False
    ''' <summary>
    ''' Value returned by ShowDialogConDati; it stays False unless the last install or uninstall
    ''' step of the chosen path succeeds.
    ''' </summary>
    Private ValoreRitorno As Boolean = False
    Private Metadati As Metadata
    Private LanleRixKey As ChiaviRegistro
    Private SwPacchettoEliminatoCorrettamente As Boolean = True
    ''' <summary>
    ''' Result returned by ScaricaPacchetto; only DownloadTerminato sets it to True.
    ''' </summary>
    Private SwPacchettoScaricatoCorrettamente As Boolean = False
    ''' <summary>
    ''' Starts True and flips to False on a failed HEAD probe, a download error or a user stop;
    ''' DownloadTerminato reads it to decide between success and deleting the partial file.
    ''' </summary>
    Private SwPacchettoScaricatoCompletamente As Boolean = True
    ''' <summary>
    ''' True while an asynchronous download is pending; ScaricaPacchetto pumps messages until
    ''' DownloadTerminato clears it.
    ''' </summary>
    Private SwPacchettoInFaseDiScaricamento As Boolean = False
    Private PercorsoDirectoryDownloadLocale As String
    Private PercorsoInstallazionePacchetti As String
    ''' <summary>
    ''' Kept so that DownloadTerminato can delete the partially written file, since the completion
    ''' event does not carry the local path.
    ''' </summary>
    Private NomeFilePacchettoCorrentementeInDownload As String
    Private VersioneInstallata As Version
    Private VersioneLanlerixConsole As Version
    Private PercorsoInstallazioneLanleRixConsole As String
    Private PercorsoAggiornamentiAutomatici As String
    Private SwDatiLanleRixConsoleCaricati As Boolean = False
    ''' <summary>
    ''' Must run before the form is shown, because the Shown handler and every step read the fields
    ''' set here.
    ''' </summary>
    Private Sub InizializzaFinestra(ConnettoreOpen As LanleRix.StoredProcedures.OpenConnector, VersioneInstallata As Version)
        ConnettoreCorrente = ConnettoreOpen
        Me.VersioneInstallata = VersioneInstallata
        Metadati = New Metadata(ConnettoreCorrente.ConnectorGUID)
        LanleRixKey = New ChiaviRegistro
        IstanzaClientWeb = New WebClient
        ' The Boolean result is not checked; if the folder cannot be created,
        ' PercorsoDirectoryDownloadLocale keeps its previous value.
        Me.RestituisciDirectoryPerIlDownload(PercorsoDirectoryDownloadLocale)
        ' The WoW64 flag from the registry helper chooses whether " (x86)" is appended to the
        ' Program Files path string before the vendor folder.
        If LanleRixKey.WoW64 Then
            PercorsoInstallazionePacchetti = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & " (x86)\GarbeVo"
        Else
            PercorsoInstallazionePacchetti = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\GarbeVo"
        End If
        ' The Boolean result decides in ShowDialogConDati whether the dialog opens; the console
        ' install path it supplies is later used to build the msiexec log paths.
        SwDatiLanleRixConsoleCaricati = LanleRixKey.LeggiChiaveLMSoftwareGarbeVoLanleRixNet(VersioneLanlerixConsole, PercorsoInstallazioneLanleRixConsole, PercorsoAggiornamentiAutomatici)
    End Sub
    ''' <summary>
    ''' Entry point for callers. If the registry data is missing, it shows a critical message and
    ''' returns False without showing the form; otherwise it returns after the dialog closes.
    ''' </summary>
    Public Function ShowDialogConDati(ConnettoreOpen As LanleRix.StoredProcedures.OpenConnector, ByVal VersioneInstallata As Version) As Boolean
        Call InizializzaFinestra(ConnettoreOpen, VersioneInstallata)
        If SwDatiLanleRixConsoleCaricati Then
            ShowDialog()
        Else
            MsgBox(My.Resources.Non_è_stato_possibile_trovare_la_posizione_di_installazione_di_LanleRix_Console, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        Return ValoreRitorno
    End Function

    ''' <summary>
    ''' Places the picture box exactly over the progress bar's bounds, so the busy image and the bar
    ''' share one spot; the install and uninstall steps hide the bar.
    ''' </summary>
    Private Sub FormDisinstallaConnettore_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call GlobalizzaControlli()
        PictureBoxInstallazione.Top = ProgressBarScaricamento.Top
        PictureBoxInstallazione.Left = ProgressBarScaricamento.Left
        PictureBoxInstallazione.Height = ProgressBarScaricamento.Height
        PictureBoxInstallazione.Width = ProgressBarScaricamento.Width
        LabelProgressoParziale.BackColor = Color.Transparent
        ' Puts the close button first in the tab order.
        ButtonClose.TabIndex = 0
    End Sub
    Public Sub GlobalizzaControlli()
        'funzione che esegue la globalizzazione dei testi della finestra
        LabelProgressoParziale.Text = My.Resources.Arresto_del_servizio_in_corso
        ButtonClose.Text = My.Resources.Chiudi
    End Sub

    ''' <summary>
    ''' All the work runs on the UI thread once the form is visible; the close button stays disabled
    ''' until every step has finished.
    ''' </summary>
    Private Sub FormDisinstallaInstallaConnettore_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        '##############################################################################
        Dim SwProseguire As Boolean = True

        ButtonClose.Enabled = False
        PictureBoxInstallazione.Visible = True
        ' Only the two handled actions do anything; any other value leaves ValoreRitorno False and
        ' simply re-enables the close button.
        Select Case ConnettoreCorrente.InstallAction
            Case OpenConnectorInstallAction.INSTALLA_CONNETTORE
                ' Version(0,0,0) marks a connector with no installed version, so only download and
                ' install run. Version equality compares all four components, so New
                ' Version(0,0,0,0) would not match here.
                If VersioneInstallata = New Version(0, 0, 0) Then
                    'Installazione del connettore che non è mai esistito
                    '###################################################
                    SwProseguire = ScaricaPacchetto()
                    If SwProseguire Then
                        LabelProgressoParziale.Text = My.Resources.Il_connettore_è_stato_scaricato_correttamente
                    Else
                        LabelProgressoParziale.Text = My.Resources.Lo_scaricamento_del_connettore_è_fallito
                    End If
                    If SwProseguire Then
                        If InstallaConnettore() Then
                            ValoreRitorno = True
                            LabelProgressoParziale.Text = My.Resources.Il_connettore_è_stato_installato_correttamente
                        Else
                            LabelProgressoParziale.Text = My.Resources.L_installazione_del_connettore_è_fallita
                        End If
                    End If
                Else
                    'aggiornamento del connettore già esistente
                    '##########################################
                    If (Metadati.ConnectorType = ConnectorType.NT_SERVICE) Or
                        (Metadati.ConnectorType = ConnectorType.NT_SERVICE) Then
                        ' Only service-type connectors are stopped first; for other types
                        ' SwProseguire stays True and the uninstall runs directly.
                        SwProseguire = ArrestaServizio()
                    End If

                    ' Each later step runs only if every earlier one succeeded, so the label ends
                    ' up showing the last outcome reached.
                    If SwProseguire Then

                        SwProseguire = DisinstallaConnettore()
                        If SwProseguire Then
                            LabelProgressoParziale.Text = My.Resources.Il_connettore_è_stato_disinstallato_correttamente
                        Else
                            LabelProgressoParziale.Text = My.Resources.La_disinstallazione_del_connettore_è_fallita
                        End If
                    End If

                    If SwProseguire Then
                        SwProseguire = ScaricaPacchetto()
                        If SwProseguire Then
                            LabelProgressoParziale.Text = My.Resources.Il_connettore_è_stato_scaricato_correttamente
                        Else
                            LabelProgressoParziale.Text = My.Resources.Lo_scaricamento_del_connettore_è_fallito
                        End If
                    End If
                    If SwProseguire Then
                        If InstallaConnettore() Then
                            ValoreRitorno = True
                            LabelProgressoParziale.Text = My.Resources.Il_connettore_è_stato_installato_correttamente
                        Else
                            LabelProgressoParziale.Text = My.Resources.L_installazione_del_connettore_è_fallita
                        End If
                    End If
                End If

            ' The removal path: stop the service if needed, then uninstall; no download is
            ' involved.
            Case OpenConnectorInstallAction.RIMUOVI_CONNETTORE
                'Disinstallazione del connettore
                '###############################

                If (Metadati.ConnectorType = ConnectorType.NT_SERVICE) Or
                    (Metadati.ConnectorType = ConnectorType.NT_SERVICE) Then
                    SwProseguire = ArrestaServizio()
                End If
            
                If SwProseguire Then
                    If DisinstallaConnettore() Then
                        ValoreRitorno = True
                        LabelProgressoParziale.Text = My.Resources.Il_connettore_è_stato_disinstallato_correttamente
                    Else
                        LabelProgressoParziale.Text = My.Resources.La_disinstallazione_del_connettore_è_fallita
                    End If
                End If
        End Select
        ' Restores the UI whatever the outcome, so the user can always close the dialog.
        PictureBoxInstallazione.Visible = False
        ButtonClose.Enabled = True
    End Sub
    ''' <summary>
    ''' Stops the connector's service. The outer loop repeats while the user chooses to retry; the
    ''' inner loop polls in 1 s steps up to a 10 s budget. Stop is issued only while the service is
    ''' Running or Paused; pending states are just waited on. Example: a service that stops during
    ''' the third poll leaves the counter at 3 s with status Stopped, and the method returns True.
    ''' An exception from Stop shows a critical message and returns False.
    ''' </summary>
    Public Function ArrestaServizio() As Boolean
        Dim SwProseguire As Boolean = True
        Dim Risposta As DialogResult
        Dim MessaggioErrore As String = ""
        Dim Esito As Boolean = True
        Dim SwErroreStop As Boolean = False
        Dim IntervalloControllo As TimeSpan = TimeSpan.FromSeconds(1)
        Dim TempoAttesaCorrente As TimeSpan = TimeSpan.Zero
        Dim TimeOutControllo As TimeSpan = TimeSpan.FromSeconds(10)
        '############################################################
        LabelProgressoParziale.Text = My.Resources.Arresto_del_servizio_in_corso
        Call System.Windows.Forms.Application.DoEvents()
        ' "." addresses the local machine.
        ServiceControllerConnettore.MachineName = "."
        ServiceControllerConnettore.ServiceName = Metadati.ServiceName
        ' Refresh is needed because ServiceController caches Status; without it the loop would
        ' test a stale value.
        ServiceControllerConnettore.Refresh()
        While SwProseguire
            If ServiceControllerConnettore.Status <> ServiceControllerStatus.Stopped Then
                ' The loop ends on Stopped, on the 10 s budget or on a Stop exception; while the
                ' service is still Running, Stop is called again on each pass.
                While (ServiceControllerConnettore.Status <> ServiceControllerStatus.Stopped) And (TempoAttesaCorrente < TimeOutControllo) And Not SwErroreStop
                    If (ServiceControllerConnettore.Status = ServiceControllerStatus.Running) Or (ServiceControllerConnettore.Status = ServiceControllerStatus.Paused) Then
                        Try
                            ServiceControllerConnettore.Stop()
                        Catch ex As Exception
                            SwErroreStop = True
                            MessaggioErrore = ex.Message
                        End Try
                    End If
                    If Not SwErroreStop Then
                        Try
                            ' WaitForStatus throws a timeout exception when the service is not
                            ' stopped within one interval; it is swallowed because that only means
                            ' polling should continue.
                            ServiceControllerConnettore.WaitForStatus(ServiceControllerStatus.Stopped, IntervalloControllo)
                        Catch ex As Exception
                        End Try
                        ' The budget grows by a fixed second per pass even when the wait returned
                        ' early, so it counts passes, and ten passes reach the limit.
                        TempoAttesaCorrente = TempoAttesaCorrente.Add(IntervalloControllo)
                        Application.DoEvents()
                        ServiceControllerConnettore.Refresh()
                    End If
                End While
                If Not SwErroreStop Then
                    If ServiceControllerConnettore.Status <> ServiceControllerStatus.Stopped Then
                        If Trim(MessaggioErrore) = "" Then
                            'Visualizza messaggio che non siamo riusciti ad arrestare il servizio
                            Risposta = MsgBox(My.Resources.Il_servizio_non_è_stato_arrestato_nel_tempo_previsto & " " & My.Resources.Vuoi_riprovare, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
                        Else
                            'Visualizza messaggio che non siamo riusciti ad arrestare il sevizio indicando il messaggio di errore
                            Risposta = MsgBox(My.Resources.Il_servizio_non_è_stato_arrestato_nel_tempo_previsto & " " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioErrore & ". " & My.Resources.Vuoi_riprovare, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
                        End If
                        ' Yes resets the budget so the inner loop gets another full 10 s; No ends
                        ' the loop with a False result.
                        If Risposta = DialogResult.No Then
                            SwProseguire = False
                            Esito = False
                        Else
                            SwProseguire = True
                            TempoAttesaCorrente = TimeSpan.Zero
                        End If
                    Else
                        Esito = True
                        SwProseguire = False
                    End If
                Else
                    'visualizza messaggio di errore cmq una volta scelta la strada di salto per l'errore grave
                    MsgBox(My.Resources.Errori_riscontrati_durante_la_fase_di_arresto_del_servizio & " " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioErrore, MsgBoxStyle.Critical)
                    Esito = False
                    SwProseguire = False
                End If
            Else
                Esito = True
                SwProseguire = False
            End If
        End While
        Return Esito
    End Function
    ''' <summary>
    ''' Uninstalls by product code. A True result means msiexec could be started and has exited; its
    ''' exit code is not read. On a start failure it shows a critical message and returns False.
    ''' </summary>
    Public Function DisinstallaConnettore() As Boolean
        Dim Errore As Boolean = True
        Dim CodiceProdotto As String = ""
        Dim FileAzione As String = ""
        '################################################################
        LabelProgressoParziale.Text = My.Resources.Disinstallazione_del_connettore_in_corso
        ProgressBarScaricamento.Visible = False
        Call System.Windows.Forms.Application.DoEvents()
        ' Braces give the {GUID} form that msiexec takes for a product code after /x.
        CodiceProdotto = "{" & Metadati.ProductCode.ToString & "}"
        FileAzione = "/x " & CodiceProdotto & " /quiet /norestart"
        ' /L*vx writes a verbose log with extra debug data. For an InstallDirectory of ConnA, the
        ' log is named ConnA_uninstall.log under the console's logs folder; quotes keep paths with
        ' spaces intact.
        FileAzione = FileAzione & " /L*vx " & VIRGOLETTE & PercorsoInstallazioneLanleRixConsole & "\logs\" & ConnettoreCorrente.InstallDirectory & "_uninstall.log" & VIRGOLETTE
        If Not LanciaMSIEXEC(FileAzione) Then
            Errore = False
            MsgBox(My.Resources.La_disinstallazione_del_connettore_è_fallita, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        Return Errore
    End Function

    Public Function InstallaConnettore() As Boolean
        Dim Errore As Boolean = True
        Dim PercorsoFile As String = ""
        Dim FileAzione As String = ""
        '###################################
        LabelProgressoParziale.Text = My.Resources.Installazione_del_connettore_in_corso
        ProgressBarScaricamento.Visible = False
        Call System.Windows.Forms.Application.DoEvents()
        ' Must match the path ScaricaPacchetto wrote: the download folder, then Filename, then
        ' ".msi".
        PercorsoFile = PercorsoDirectoryDownloadLocale & "\" & ConnettoreCorrente.Filename & ".msi"
        PercorsoFile = VIRGOLETTE & PercorsoFile & VIRGOLETTE
        FileAzione = "/i " & PercorsoFile & " /quiet /norestart"
        ' TARGETDIR puts the package in a subfolder named after InstallDirectory under the Program
        ' Files vendor path chosen at initialisation.
        FileAzione = FileAzione & " TARGETDIR=" & VIRGOLETTE & PercorsoInstallazionePacchetti & "\" & ConnettoreCorrente.InstallDirectory & VIRGOLETTE
        ' The install log is named InstallDirectory followed by _install.log and is built from the
        ' console install path.
        FileAzione = FileAzione & " /L*vx " & VIRGOLETTE & PercorsoInstallazioneLanleRixConsole & "logs\" & ConnettoreCorrente.InstallDirectory & "_install.log" & VIRGOLETTE
        If Not LanciaMSIEXEC(FileAzione) Then
            Errore = False
            MsgBox(My.Resources.L_installazione_del_connettore_è_fallita, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
        Return Errore
    End Function

    ''' <summary>
    ''' Runs msiexec with the given arguments and blocks while keeping the UI alive by pumping
    ''' messages until Exited clears the flag. It returns False only when Start throws; the exit
    ''' code is not read.
    ''' </summary>
    Public Function LanciaMSIEXEC(ByVal StringaArgomenti As String) As Boolean
        Dim SwOperazioneEseguitaCorrettamente As Boolean = True
        Dim ProcessoInstallazione As New Process
        '######################################################################################
        ProcessoInstallazione.EnableRaisingEvents = True
        Dim GestoreTerminazione As EventHandler = AddressOf ProcessoInstallazioneTerminato
        AddHandler ProcessoInstallazione.Exited, GestoreTerminazione
        ProcessoInstallazione.StartInfo.FileName = "msiexec.exe"
        ProcessoInstallazione.StartInfo.CreateNoWindow = False
        ProcessoInstallazione.StartInfo.Arguments = StringaArgomenti
        ' The flag is set before Start so that a very fast exit, whose handler clears it, cannot
        ' be overwritten afterwards and leave the loop spinning.
        SwProcessoInstallazioneModuloInEsecuzione = True
        Try
            ProcessoInstallazione.Start()
        Catch ex As Exception
            SwOperazioneEseguitaCorrettamente = False
            ' Clearing the flag on a start failure lets the wait loop fall through at once.
            SwProcessoInstallazioneModuloInEsecuzione = False
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        ' A busy loop: it uses CPU until exit, but DoEvents keeps the window repainting and
        ' processing input.
        While SwProcessoInstallazioneModuloInEsecuzione
            System.Windows.Forms.Application.DoEvents()
        End While
        ' Once the process has exited, the handler is detached and the Process object is released.
        RemoveHandler ProcessoInstallazione.Exited, GestoreTerminazione
        ProcessoInstallazione.Dispose()
        Return SwOperazioneEseguitaCorrettamente
    End Function
    ''' <summary>
    ''' Has no parameters even though it is attached to Exited; Visual Basic's relaxed delegate
    ''' conversion allows AddressOf to bind it to EventHandler.
    ''' </summary>
    Public Sub ProcessoInstallazioneTerminato()
        SwProcessoInstallazioneModuloInEsecuzione = False
    End Sub
    ''' <summary>
    ''' When msiexec is flagged as running, this asks for confirmation before closing; otherwise it
    ''' closes at once.
    ''' </summary>
    Private Sub ButtonClose_Click(sender As Object, e As EventArgs) Handles ButtonClose.Click
        If SwProcessoInstallazioneModuloInEsecuzione Then
            If MsgBox(My.Resources.Il_processo_di_aggiornamento_del_connettore_è_ancora_in_corso & ". " & My.Resources.Vuoi_fermarlo,
                      vbYesNo Or vbCritical, My.Resources.Attenzione) = True Then
                SwPacchettoScaricatoCompletamente = False
                'Interrompere il processo di scaricamento del file
                '##################################################
                IstanzaClientWeb.CancelAsync()
                MsgBox(My.Resources.L_operazione_è_stata_interrotta_dall_utente, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Me.Close()
            Else
                Exit Sub
            End If
        Else
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Downloads the connector package. It resets the flags, deletes any old local .msi, starts the
    ''' async download, then pumps messages until DownloadTerminato clears the pending flag. It
    ''' returns SwPacchettoScaricatoCorrettamente, which stays False when the folder path is blank,
    ''' the delete fails or the HEAD probe fails.
    ''' </summary>
    Public Function ScaricaPacchetto() As Boolean
        Dim DatiScaricatiCorrettamente As Boolean = True
        Dim PercorsoFileLocale As String
        '##########################################################################
        SwPacchettoEliminatoCorrettamente = True
        SwPacchettoScaricatoCorrettamente = False
        SwPacchettoScaricatoCompletamente = True
        LabelProgressoParziale.Text = My.Resources.Pacchetto_in_fase_di_scaricamento & ":"
        System.Windows.Forms.Application.DoEvents()
        ' A blank download folder skips everything, so the result is the False set just above.
        If PercorsoDirectoryDownloadLocale.Trim <> "" Then
            Try
                ' File.Delete does not throw for a missing file, so only a locked file, missing
                ' folder or denied access stops the download here.
                File.Delete(PercorsoDirectoryDownloadLocale & "\" & ConnettoreCorrente.Filename & ".msi")
            Catch ex As Exception
                SwPacchettoEliminatoCorrettamente = False
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            PercorsoFileLocale = PercorsoDirectoryDownloadLocale & "\" & ConnettoreCorrente.Filename & ".msi"
            If SwPacchettoEliminatoCorrettamente Then
                LabelProgressoParziale.Text = My.Resources.Pacchetto_in_fase_di_scaricamento & " " & ConnettoreCorrente.Description
                ' The remote name uses Filename with a .txt extension, but the data is saved
                ' locally under the .msi name that InstallaConnettore later runs.
                If Not DownloadFileInBackground(ConnettoreCorrente.DownloadPath & "/" & ConnettoreCorrente.Filename & ".txt", PercorsoFileLocale) Then
                    SwPacchettoInFaseDiScaricamento = False
                    DatiScaricatiCorrettamente = False
                End If
            End If
            ' Repeats until the local file can be read whole; exceptions while the file is still
            ' being written are swallowed, and the first successful read ends this loop.
            While DatiScaricatiCorrettamente And SwPacchettoInFaseDiScaricamento
                Try
                    Dim DatiScarciati() As Byte
                    DatiScarciati = File.ReadAllBytes(PercorsoFileLocale)
                    Dim DimensioneFileScaricato As Integer = DatiScarciati.GetLength(0)
                    DatiScaricatiCorrettamente = False
                Catch ex As Exception

                End Try
                System.Windows.Forms.Application.DoEvents()
            End While
            ' Waits until DownloadTerminato clears the pending flag, so the result below is final.
            While SwPacchettoInFaseDiScaricamento
                System.Windows.Forms.Application.DoEvents()
            End While
        End If

        Return SwPacchettoScaricatoCorrettamente
    End Function
    ''' <summary>
    ''' Ensures the Downloads folder under the user's AppData vendor folder exists, creating the
    ''' parent first. Only on success does it write the path into the ByRef argument and return
    ''' True; a creation failure shows the exception message and leaves the argument unchanged.
    ''' </summary>
    Public Function RestituisciDirectoryPerIlDownload(ByRef PercorsoDirectory As String) As Boolean
        Dim Errore As Boolean = True
        Dim PercorsoGarbevo As String = ""
        Dim PercorsoDownloadGarbevo As String = ""
        '####################################################################
        PercorsoGarbevo = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\GarbeVo"
        PercorsoDownloadGarbevo = PercorsoGarbevo & "\Downloads"
        If Not Directory.Exists(PercorsoDownloadGarbevo) Then
            If Not Directory.Exists(PercorsoGarbevo) Then
                Try
                    Directory.CreateDirectory(PercorsoGarbevo)
                Catch ex As Exception
                    Errore = False
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                If Errore Then
                    Try
                        Directory.CreateDirectory(PercorsoDownloadGarbevo)
                    Catch ex As Exception
                        Errore = False
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try
                End If
            Else
                Try
                    Directory.CreateDirectory(PercorsoDownloadGarbevo)
                Catch ex As Exception
                    Errore = False
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
            End If
        End If
        If Errore Then PercorsoDirectory = PercorsoDownloadGarbevo
        Return Errore
    End Function
    ''' <summary>
    ''' Probes the URL with a HEAD request, then starts an asynchronous download to LocalAddress.
    ''' Here Errore is True on failure, the opposite of the other methods, hence the Not on return.
    ''' </summary>
    Public Function DownloadFileInBackground(ByVal WebAddress As String, ByVal LocalAddress As String) As Boolean
        Dim Errore As Boolean = False
        Dim Riferimento As System.Uri
        Dim RichiestaWeb As HttpWebRequest
        Dim RispostaWeb As HttpWebResponse = Nothing
        '########################################################################
        WebAddress = WebAddress & "?" & Date.Today.Year.ToString & Date.Today.Month.ToString & Date.Today.Day.ToString
        Riferimento = New Uri(WebAddress)
        RichiestaWeb = HttpWebRequest.Create(WebAddress)
        ' GetResponse throws for error status codes as well as network failures, so any
        ' unreachable or missing package ends up in the Catch below.
        RichiestaWeb.Method = "HEAD"
        Try
            RispostaWeb = RichiestaWeb.GetResponse()
        Catch ex As Exception
            Errore = True
            SwPacchettoScaricatoCompletamente = False
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
        If Not Errore Then
            Dim StatoRichiesta As HttpStatusCode
            StatoRichiesta = RispostaWeb.StatusCode
            RispostaWeb.Close()
            NomeFilePacchettoCorrentementeInDownload = LocalAddress
            ' Set before DownloadFileAsync so that ScaricaPacchetto's wait loops see a pending
            ' download from the start.
            SwPacchettoInFaseDiScaricamento = True
            AddHandler IstanzaClientWeb.DownloadFileCompleted, AddressOf DownloadTerminato
            AddHandler IstanzaClientWeb.DownloadProgressChanged, AddressOf DownloadInCorso
            IstanzaClientWeb.DownloadFileAsync(Riferimento, LocalAddress)
        End If
        Return Not Errore
    End Function
    ''' <summary>
    ''' WebClient raises this on the UI thread when the download was started from it;
    ''' ProgressPercentage runs from 0 to 100.
    ''' </summary>
    Private Sub DownloadInCorso(sender As Object, e As DownloadProgressChangedEventArgs)
        ProgressBarScaricamento.Value = e.ProgressPercentage
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Completion handler for the async download. An error clears the complete flag; the pending
    ''' flag is cleared either way so ScaricaPacchetto stops waiting. When the download is still
    ''' marked complete, it records success; otherwise it records failure and deletes the partial
    ''' file, reporting a delete error in a message box.
    ''' </summary>
    Private Sub DownloadTerminato(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs)
        'qui vado a testare se il file è stato scaricato correttamente
        '#############################################################
        If e.Error IsNot Nothing Then SwPacchettoScaricatoCompletamente = False
        SwPacchettoInFaseDiScaricamento = False
        If SwPacchettoScaricatoCompletamente Then
            SwPacchettoScaricatoCorrettamente = True
        Else
            SwPacchettoInFaseDiScaricamento = False
            SwPacchettoScaricatoCorrettamente = False
            Try
                File.Delete(NomeFilePacchettoCorrentementeInDownload)
            Catch ex As Exception
                MsgBox(My.Resources.Errori_riscontrati_durante_la_cancellazione_del_file_scaricato_parzialmente & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message & ".", MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If
    End Sub
End Class
