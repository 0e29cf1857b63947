Option Strict Off
Option Explicit On
Imports CustomConfigurationManager = LanleRix.ModuliComuni.Classi.CustomConfigurationManager
Imports LanleRix.IconeHardware
Imports LanleRix.Registry

Partial Public Class FormGestioneConnettoriLegacy
    Inherits System.Windows.Forms.Form

    Private Sub InizializzaFinestra()
        ' A fresh registry reader is created on every call, and it must exist before the registry
        ' read in ShowDialogConDati uses it.
        LanleRixKey_internal = New ChiaviRegistro
    End Sub

    'Chiamata che carica la finestra di gestione dei connettori quando NON stanno girando
    Public Overloads Sub ShowDialogConDati(ByVal VersioneAssembly As Version)
        Dim Versione As Version
        Dim Versione64 As String
        Dim AggiornamentoInRete As Boolean

        Versione = New Version(0, 0, 0)
        Versione64 = ""
        'Inizializza la finestra
        InizializzaFinestra()
        'Recupera la versione corrente di Lanlerix.net
        VersioneAssemblyDisponibile_internal = VersioneAssembly
        LanleRixKey_internal.LeggiChiaveLMSoftwareGarbeVoLanleRixNet(Versione, PercorsoInstallazioneLanleRixConsole_internal, Versione64)
        ' Avoids a doubled separator: "C:\App\" and "C:\App" both give "C:\App\Logs".
        If Strings.Right(PercorsoInstallazioneLanleRixConsole_internal, 1) = "\" Then
            PercorsoLogDiInstallazione_internal = PercorsoInstallazioneLanleRixConsole_internal & "Logs"
        Else
            PercorsoLogDiInstallazione_internal = PercorsoInstallazioneLanleRixConsole_internal & "\Logs"
        End If
        'Imposta il percorso in cui scaricare i pacchetti in download
        If RestituisciDirectoryPerIlDownload(PercorsoDirectoryDownloadLocale_internal) Then
            'Cerca i pacchetti in una rete esterna
            AggiornamentoInRete = CercaVersioniNuoveInRete(VersioneLanleRixConsoleInRete_internal, PosizioneLanleRixConsoleInRete_internal, NomeFileLanleRixConsoleInRete_internal, VersioneFrameworkLanleRixConsole_internal, VersioneLanleRixConnectorInRete_internal, PosizioneLanleRixConnectorInRete_internal, NomeFileLanleRixConnectorInRete_internal, VersioneFrameworkLanleRixConnector_internal, VersioneLanleRixWebConnectorInRete_internal, PosizioneLanleRixWebConnectorInRete_internal, NomeFileLanleRixWebConnectorInRete_internal, VersioneFrameworkLanleRixWebConnector_internal, VersioneLogiXSCCMConnectorInRete_internal, PosizioneLogiXSCCMConnectorInRete_internal, NomeFileLogiXSCCMConnectorInRete_internal, VersioneFrameworkLogiXSCCMConnector_internal, VersioneLanleRixPortalConnectorInRete_internal, PosizioneLanleRixPortalConnectorInRete_internal, NomeFileLanleRixPortalConnectorInRete_internal, VersioneFrameworkLanleRixPortalConnector_internal)
            ' Reached only when the download folder was resolved; otherwise the method returns
            ' without ever showing the form.
            If AggiornamentoInRete Then
                'controlla se sono in  64 bit
                If LanleRixKey_internal.WoW64() Then
                    ' The package install path is set only when the network check succeeds; in the
                    ' offline branch it is left unchanged.
                    PercorsoInstallazionePacchetti_internal = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & " (x86)" & "\GarbeVo"
                Else
                    PercorsoInstallazionePacchetti_internal = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\GarbeVo"
                End If
                'Carica i pacchetti installati
                CaricaPacchettiInstallati()
                'Visualizza il form
                Me.ShowDialog()
            Else
                'Carica i pacchetti installati
                CaricaPacchettiInstallati()
                ' Disabled after the installed packages are loaded, so their status is still shown
                ' while every action and ButtonAvanti stay off and no install can start.
                ImageComboBoxAzioneConnector.Enabled = False
                ImageComboBoxAzioneRALBETOConnector.Enabled = False
                ImageComboBoxAzioneWebConnector.Enabled = False
                ImageComboBoxAzionePortalConnector.Enabled = False
                ButtonAvanti.Enabled = False
                MsgBox(My.Resources.Non_è_possibile_accedere_a_internet_L_installazione_dei_pacchetti_sarà_disattivata, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                'Visualizza il form
                Me.ShowDialog()
            End If
        End If
    End Sub

    'Controlla se si sta cercando di chiudere il form
    Private Sub FormGestioneConnettori_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Either No, at the first prompt or the second, sets e.Cancel and keeps the form open.
        Dim Risposta As MsgBoxResult
        Dim RispostaDisinstalla As MsgBoxResult
        'Chiede se si vuole davvero chiudere il programma
        Risposta = MsgBox(My.Resources.Confermi_la_chiusura_della_Gestione_Connettori, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione)
        'se risponde si interrompe il processo
        If Risposta = MsgBoxResult.Yes Then
            ' The stop-download prompt appears only while an install or uninstall is running;
            ' otherwise the first Yes closes the form directly.
            If SwProcessoInstallaDisinstallaAvviato_internal Then
                'Gestione del processo di disinstallazione
                RispostaDisinstalla = MsgBox(My.Resources.Il_processo_di_aggiornamento_di_uno_o_più_connettori_è_tutt_ora_in_corso_Vuoi_fermarlo, MsgBoxStyle.Critical + MsgBoxStyle.YesNo, My.Resources.Attenzione)
                ' Both flags are set before CancelAsync, so they are already in place when the
                ' cancelled download completes, since CancelAsync returns without waiting for it.
                If RispostaDisinstalla = MsgBoxResult.Yes Then
                    'Imposta l'opzione per cui chiudere il form
                    SwRichiestaChiusuraForm_internal = True
                    'imposta la variabile per cui il pacchetto non è scaricato completamente
                    SwPacchettoScaricatoCompletamente_internal = False
                    'Se l'utente risponde sì interrompe il download
                    IstanzaClientWeb_internal.CancelAsync()
                    'Avvisa di aver interrotto l'installazione
                    MsgBox(My.Resources.L_operazione_di_aggiornamento_è_stata_interrotta_dall_utente, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Else
                    'Se l'utente risponde NON chiude il form
                    e.Cancel = True
                End If
            End If
        Else
            'Altrimenti non chiude il form
            e.Cancel = True
        End If
    End Sub

End Class
