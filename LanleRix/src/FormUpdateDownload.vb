' Shows a modal dialog that waits a few seconds and then checks whether an earlier automatic
' update was interrupted. It then compares the console version published on the update site with
' the running one and can download the new installer. ShowDialogConDati sets the update path,
' starts TimerAttesaIniziale and blocks in ShowDialog. The timer's tick runs the whole check, and
' its branches end in EseguiChiusura, either directly or from the asynchronous WebClient
' completion handler. Before each stage, ChiaviRegistro_public.UltimaFaseAutoUpdateEseguita is
' written, so the next start can tell at which phase a previous run stopped.
Imports System.IO
Imports System.Net
Imports System.Security.Permissions
Imports LanleRix.Registry

Public Class FormUpdateDownload

    ''' <summary>
    ''' Guards InizializzaControllo so that repeated calls reuse the single WebClient instead of
    ''' creating a new one each time.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Shared by DownloadFileInBackground, DownloadTerminato and EseguiChiusura, so the cancel in
    ''' EseguiChiusura reaches the same client that is downloading.
    ''' </summary>
    Private IstanzaClientWeb_internal As System.Net.WebClient
    Private PathCompletoFileDaScaricare_internal As String = ""
    Private PercorsoFileLocaleScaricato_internal As String = ""
    Private ContaSecondiRitardo_internal As Integer
    ''' <summary>
    ''' Length of the countdown in timer ticks; with the 1000 ms interval set in ShowDialogConDati,
    ''' 3 means about three seconds before the check starts.
    ''' </summary>
    Private AttesaSecondi_internal As Integer = 3
    Private PathAggiornamentiAutomaticiSulWeb_internal As String = ""

    Private VersioneLanleRixConsoleInRete_internal As Version
    Private PosizioneLanleRixConsoleInRete_internal As String
    Private NomeFileLanleRixConsoleInRete_internal As String
    Private VersioneFrameworkLanleRixConsole_internal As Version

    'ConfigurazioneConnettori:
    Private SwLanleRixConnectorInstallatoLocale_internal As Boolean = False
    Private VersioneLanleRixConnectorInstallataLocale_internal As Version
    Private VersioneLanleRixConnectorInRete_internal As Version
    Private PosizioneLanleRixConnectorInRete_internal As String
    Private NomeFileLanleRixConnectorInRete_internal As String
    Private VersioneFrameworkLanleRixConnector_internal As Version

    Private SwLogiXSCCMConnectorInstallatoLocale_internal As Boolean = False
    Private VersioneLogiXSCCMConnectorInstallataLocale_internal As Version
    Private VersioneLogiXSCCMConnectorInRete_internal As Version
    Private PosizioneLogiXSCCMConnectorInRete_internal As String
    Private NomeFileLogiXSCCMConnectorInRete_internal As String
    Private VersioneFrameworkLogiXSCCMConnector_internal As Version

    Private SwLanleRixWebConnectorInstallatoLocale_internal As Boolean = False
    Private VersioneLanleRixWebConnectorInstallataLocale_internal As Version
    Private VersioneLanleRixWebConnectorInRete_internal As Version
    Private PosizioneLanleRixWebConnectorInRete_internal As String
    Private NomeFileLanleRixWebConnectorInRete_internal As String
    Private VersioneFrameworkLanleRixWebConnector_internal As Version

    ''' <summary>
    ''' Once set to True by EseguiControlloAggiornamentoConnettori it is never reset, so it stays
    ''' True for the rest of this form instance.
    ''' </summary>
    Private SwAlmenoUnConnettoreHaUnUpgradeDisponibile_internal As Boolean = False

    Private TipoEsecuzioneForm_internal As TipoEsecuzioneControlloAggiornamenti
    ''' <summary>
    ''' Starts True and is overwritten by EseguiChiusura; only DownloadTerminato's success branch
    ''' passes True, while cancel and failure paths pass False.
    ''' </summary>
    Private SwAggiornamentoScaricatoCompletamente_internal As Boolean = True

    ''' <summary>
    ''' Stays empty unless the download succeeds, in which case DownloadTerminato fills it with the
    ''' msiexec command handed back to the caller.
    ''' </summary>
    Private ComandoInstallazioneFinale_internal As String = ""

    Sub InizializzaControllo()
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True
            IstanzaClientWeb_internal = New System.Net.WebClient
        End If
    End Sub

    ''' <summary>
    ''' Returns the download outcome, and through StringaComandoInstallazione the install command,
    ''' only after the modal dialog has closed.
    ''' </summary>
    Public Function ShowDialogConDati(TipoEsecuzioneForm As TipoEsecuzioneControlloAggiornamenti, ByRef StringaComandoInstallazione As String) As Boolean
        InizializzaControllo()
        TipoEsecuzioneForm_internal = TipoEsecuzioneForm
        ' The timer is started before ShowDialog, but its ticks are handled inside the modal
        ' message loop, so the check runs while the dialog is visible.
        TimerAttesaIniziale.Interval = 1000
        TimerAttesaIniziale.Start()
        ' During the countdown the bar counts seconds, from 0 up to AttesaSecondi_internal; it is
        ' switched to a 0-100 percentage scale when a download starts.
        ProgressBarScaricamento.Maximum = AttesaSecondi_internal
        ProgressBarScaricamento.Value = 0

        ' Only the beta run reads from the same configured path with "_beta" appended; both manual
        ' and automatic non-beta runs use the plain path.
        If Not TipoEsecuzioneForm = TipoEsecuzioneControlloAggiornamenti.ESECUZIONE_MANUALE_CON_BETA Then
            PathAggiornamentiAutomaticiSulWeb_internal = ModuloChiaviRegistro.LeggiChiaveLocalMachineSoftwareGarbeVoPercorsoAggiornamentiAutomatici
        Else
            PathAggiornamentiAutomaticiSulWeb_internal = ModuloChiaviRegistro.LeggiChiaveLocalMachineSoftwareGarbeVoPercorsoAggiornamentiAutomatici & "_beta"

        End If

        LabelFaseAggiornamento.Text = My.Resources.Inizio_aggiornamento_LanleRix_Console
        Application.DoEvents()
        ' Blocks here until EseguiChiusura or the user closes the form; the fields read below hold
        ' whatever the handlers left in them.
        Me.ShowDialog()

        '***RESTITUZIONE RISULTATI ALL'INTERNO DELLE VARIABILI PASSATE IN INGRESSO
        StringaComandoInstallazione = ComandoInstallazioneFinale_internal
        Return SwAggiornamentoScaricatoCompletamente_internal

    End Function

    Private Sub TimerAttesaIniziale_Tick(sender As Object, e As EventArgs) Handles TimerAttesaIniziale.Tick
        Dim AperturaIstruzioneEffettuata As Boolean = False

        ' With AttesaSecondi_internal = 3, the ticks raise the counter to 1, 2 and 3, and only the
        ' third tick reaches the check below.
        ContaSecondiRitardo_internal += 1
        ProgressBarScaricamento.Value = ContaSecondiRitardo_internal
        If ContaSecondiRitardo_internal >= AttesaSecondi_internal Then
            'ESECUZIONE DEL CONTROLLO:
            TimerAttesaIniziale.Stop()

            '---
            '--- 1) Verifica interruzione inaspettata del programma in una fase autoupdate
            '---
            Dim UltimaFaseUpdateEseguita = ChiaviRegistro_public.UltimaFaseAutoUpdateEseguita
            ' Any stored phase other than the two ending values means the previous run stopped
            ' between two recorded stages.
            If UltimaFaseUpdateEseguita <> UltimaAzioneUpdate.NESSUNA_AZIONE And
                    UltimaFaseUpdateEseguita <> UltimaAzioneUpdate.FINITO_OK_SENZA_UPDATE And
                    UltimaFaseUpdateEseguita <> UltimaAzioneUpdate.FINITO_OK_SENZA_UPDATE Then

                ' The message shows the stored phase value after "ERROR =" so the user can report
                ' which stage was interrupted.
                If MsgBox(My.Resources.LanleRix_Console_si_è_interrotto_inaspettatamente_durante_la_fase_precedente_di_aggiornamento_automatico_Questo_potrebbe_essere_stato_causato_ad_esempio_da_un_programma_antivirus_Vuoi_disattivare_l_aggiornamento_automatico_per_i_successivi_avvi_del_programma & " [ERROR = " & UltimaFaseUpdateEseguita & "]", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    DisattivaAggiornamentoAutomatico()
                    AperturaIstruzioneEffettuata = True
                    ' Overrides the NESSUNA_AZIONE written by DisattivaAggiornamentoAutomatico, so
                    ' the stored phase records a finished run.
                    ChiaviRegistro_public.UltimaFaseAutoUpdateEseguita = UltimaAzioneUpdate.FINITO_OK_SENZA_UPDATE
                    Call EseguiChiusura(False)
                Else
                    ' If the user keeps automatic updates, the marker is cleared and the normal
                    ' version check below continues.
                    ChiaviRegistro_public.UltimaFaseAutoUpdateEseguita = UltimaAzioneUpdate.NESSUNA_AZIONE
                End If
            End If

            '---
            '--- 2) Verifica nuovi aggiornamenti disponibili su rete
            '---
            If Not AperturaIstruzioneEffettuata Then
                ChiaviRegistro_public.UltimaFaseAutoUpdateEseguita = UltimaAzioneUpdate.INIZIO_CONTROLLO_VERSIONE_NUOVA
                LabelFaseAggiornamento.Text = My.Resources.Ricerca_di_nuove_versioni
                ' Fills the remote version, location, file name and framework fields for the
                ' console and the three connectors through ByRef; a False result leads to the else
                ' branch, which closes with no update.
                If CercaVersioniNuoveConnettoriLegacyInRete(PathAggiornamentiAutomaticiSulWeb_internal, VersioneLanleRixConsoleInRete_internal, PosizioneLanleRixConsoleInRete_internal, NomeFileLanleRixConsoleInRete_internal, VersioneFrameworkLanleRixConsole_internal, VersioneLanleRixConnectorInRete_internal, PosizioneLanleRixConnectorInRete_internal, NomeFileLanleRixConnectorInRete_internal, VersioneFrameworkLanleRixConnector_internal, VersioneLanleRixWebConnectorInRete_internal, PosizioneLanleRixWebConnectorInRete_internal, NomeFileLanleRixWebConnectorInRete_internal, VersioneFrameworkLanleRixWebConnector_internal, VersioneLogiXSCCMConnectorInRete_internal, PosizioneLogiXSCCMConnectorInRete_internal, NomeFileLogiXSCCMConnectorInRete_internal, VersioneFrameworkLogiXSCCMConnector_internal) = True Then
                    'La funzione ha individuato una nuova versione della Console su rete:
                    ChiaviRegistro_public.UltimaFaseAutoUpdateEseguita = UltimaAzioneUpdate.FINE_CONTROLLO_VERSIONE_NUOVA
                    ' A remote console version of 0.0.0 means no console entry was found, so the
                    ' connector check is also skipped on that path.
                    If Not VersioneLanleRixConsoleInRete_internal = New Version(0, 0, 0) Then
                        ' Uses Version comparison, so for example 2.1.0 is greater than 2.0.9,
                        ' because fields are compared one by one and not as text.
                        If VersioneLanleRixConsoleInRete_internal > VersioneLanlerixConsole_public Then
                            'È disponibile una versione della console più aggiornata:
                            If MsgBox(My.Resources.Una_nuova_versione_di_LanleRix_Console_è_disponibile & " (" & TraduciVersioneInStringa(VersioneLanleRixConsoleInRete_internal) & "). " & My.Resources.Vuoi_scaricarla, MsgBoxStyle.YesNo + MsgBoxStyle.Question, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                                'Scarico della Console:
                                ChiaviRegistro_public.UltimaFaseAutoUpdateEseguita = UltimaAzioneUpdate.INIZIO_SCARICA_VERSIONE_NUOVA
                                ' The remote file is requested with ".txt" appended to its name,
                                ' while the local file name offered below uses ".msi".
                                PathCompletoFileDaScaricare_internal = PosizioneLanleRixConsoleInRete_internal & "/" & NomeFileLanleRixConsoleInRete_internal & ".txt"
                                ' The bar and label change only after the user confirms a save
                                ' path; otherwise the console update is abandoned and connectors
                                ' are checked instead.
                                If SalvaFileLocale(NomeFileLanleRixConsoleInRete_internal & ".msi") = Windows.Forms.DialogResult.OK Then
                                    ProgressBarScaricamento.Maximum = 100
                                    ProgressBarScaricamento.Value = 0
                                    LabelFaseAggiornamento.Text = My.Resources.Scaricamento_nuova_versione
                                    Application.DoEvents()
                                    ' Returns as soon as the download starts, so the form stays
                                    ' open until DownloadTerminato calls EseguiChiusura.
                                    DownloadFileInBackground(PathCompletoFileDaScaricare_internal, PercorsoFileLocaleScaricato_internal)
                                Else
                                    MsgBox(My.Resources.L_aggiornamento_di_LanleRix_Console_è_stato_annullato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                                    ' Connector upgrades are offered only when the console itself
                                    ' is not being downloaded.
                                    EseguiControlloAggiornamentoConnettori()
                                    ChiaviRegistro_public.UltimaFaseAutoUpdateEseguita = UltimaAzioneUpdate.FINITO_OK_SENZA_UPDATE
                                    EseguiChiusura(False)
                                End If
                            Else
                                MsgBox(My.Resources.L_aggiornamento_di_LanleRix_Console_è_stato_annullato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                                EseguiControlloAggiornamentoConnettori()
                                ChiaviRegistro_public.UltimaFaseAutoUpdateEseguita = UltimaAzioneUpdate.FINITO_OK_SENZA_UPDATE
                                EseguiChiusura(False)
                            End If
                        Else
                            'Questa è la versione più recente che si ha:
                            If TipoEsecuzioneForm_internal <> TipoEsecuzioneControlloAggiornamenti.ESECUZIONE_AUTOMATICA_ALL_AVVIO Then
                                ' At automatic start-up the "already up to date" message is
                                ' suppressed, so the check stays silent unless the user asked for
                                ' it.
                                MsgBox(My.Resources.Nessun_aggiornamento_è_stato_trovato_La_versione_corrente_di_LanleRix_Console_è_la_più_recente_disponibile, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                            End If
                            EseguiControlloAggiornamentoConnettori()
                            ChiaviRegistro_public.UltimaFaseAutoUpdateEseguita = UltimaAzioneUpdate.FINITO_OK_SENZA_UPDATE
                            EseguiChiusura(False)
                        End If
                    Else
                        'La Console non era installata:
                        If TipoEsecuzioneForm_internal = TipoEsecuzioneControlloAggiornamenti.ESECUZIONE_MANUALE Then
                            MsgBox(My.Resources.Nessun_aggiornamento_è_stato_trovato_La_versione_corrente_di_LanleRix_Console_è_la_più_recente_disponibile, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                        End If
                        ChiaviRegistro_public.UltimaFaseAutoUpdateEseguita = UltimaAzioneUpdate.FINITO_OK_SENZA_UPDATE
                        EseguiChiusura(False)
                    End If
                Else
                    'La versione trovata su rete non è una versione "più recente ripetto alla Console corrente"
                    ChiaviRegistro_public.UltimaFaseAutoUpdateEseguita = UltimaAzioneUpdate.FINITO_OK_SENZA_UPDATE
                    EseguiChiusura(False)
                End If
            End If
        End If
    End Sub

    Public Sub EseguiControlloAggiornamentoConnettori()
        ' The argument is passed as it stands; the object is only used below for the
        ' IsAdministrator test.
        Dim TestAdmin As New ModuliComuni.ModuliComuni(30)

        '***VERIFICA DELLA PRESENZA DI VERSIONI PIÙ AGGIORNATE DISPONIBILI DEI CONNETTORI LEGACY
        If VersioneLanleRixConnectorInRete_internal <> New Version(0, 0, 0) Or VersioneLogiXSCCMConnectorInRete_internal <> New Version(0, 0, 0) Or VersioneLanleRixWebConnectorInRete_internal <> New Version(0, 0, 0) Then

            ' Fills the installed flags and local versions through ByRef before they are compared
            ' against the remote values.
            CercaVersioniLocaliInstallate(SwLanleRixConnectorInstallatoLocale_internal, VersioneLanleRixConnectorInstallataLocale_internal,
                                          SwLogiXSCCMConnectorInstallatoLocale_internal, VersioneLogiXSCCMConnectorInstallataLocale_internal,
                                          SwLanleRixWebConnectorInstallatoLocale_internal, VersioneLanleRixWebConnectorInstallataLocale_internal)

            ' And evaluates both sides, so the version comparison also runs for connectors that
            ' are not installed; only the flag decides the result.
            If SwLanleRixConnectorInstallatoLocale_internal = True And VersioneLanleRixConnectorInstallataLocale_internal < VersioneLanleRixConnectorInRete_internal Then
                SwAlmenoUnConnettoreHaUnUpgradeDisponibile_internal = True
            End If
            If SwLogiXSCCMConnectorInstallatoLocale_internal = True And VersioneLogiXSCCMConnectorInstallataLocale_internal < VersioneLogiXSCCMConnectorInRete_internal Then
                SwAlmenoUnConnettoreHaUnUpgradeDisponibile_internal = True
            End If
            If SwLanleRixWebConnectorInstallatoLocale_internal = True And VersioneLanleRixWebConnectorInstallataLocale_internal < VersioneLanleRixWebConnectorInRete_internal Then
                SwAlmenoUnConnettoreHaUnUpgradeDisponibile_internal = True
            End If

            If SwAlmenoUnConnettoreHaUnUpgradeDisponibile_internal = True Then
                If MsgBox(My.Resources.Almeno_un_connettore_installato_localmente_ha_un_aggiornamento_disponibile_in_rete_Vuoi_aprire_la_finestra_di_gestione_dei_connettori, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    ' Opens the connector management window only when running as administrator;
                    ' otherwise the user is told that privileges are needed and no window opens.
                    If TestAdmin.IsAdministrator = True Then
                        Dim FormConfigurazioneConnettoriLegacy As New FormGestioneConnettoriLegacy
                        FormConfigurazioneConnettoriLegacy.ShowDialogConDati(ModuloInizio.VersioneLanleRixDatabaseDLLAllegatoPiùRecente_public)
                    Else
                        MsgBox(My.Resources.LanleRix_Console_deve_essere_eseguito_con_i_privilegi_amministrativi_per_poter_eseguire_questa_funzione, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    End If
                End If
            End If

        End If
    End Sub

    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click
        ' Stops the countdown first so that a pending tick cannot start the check after the user
        ' cancelled.
        TimerAttesaIniziale.Stop()
        ' Sets the flag before closing so that ShowDialogConDati returns False even if a download
        ' is in progress.
        SwAggiornamentoScaricatoCompletamente_internal = False
        Call EseguiChiusura(False)
    End Sub

    Private Sub FormUpdateDownload_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim SequenzaInizialeControlli As Integer = 0
        GlobalizzaControlli()
        Me.BringToFront()
        ' TabIndex 0 puts the cancel button first in the tab order.
        ButtonAnnulla.TabIndex = SequenzaInizialeControlli
    End Sub

    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Controllo_nuove_versioni
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Sub DisattivaAggiornamentoAutomatico()
        ' Both start-up flags are written so the next start does not run the automatic update, and
        ' the phase marker is cleared.
        ChiaviRegistro_public.EseguiAutoUpdateInAvvio = False
        ChiaviRegistro_public.SaltaAutoUpdateInAvvio = True
        ChiaviRegistro_public.UltimaFaseAutoUpdateEseguita = UltimaAzioneUpdate.NESSUNA_AZIONE

    End Sub

    Public Function SalvaFileLocale(NomeFileDaScaricare As String) As DialogResult
        Dim SalvaFileDialog1 As New SaveFileDialog
        Dim StoInSottociclo As Boolean = False
        ' Offers MSI files first, with an all-files option as the second filter.
        SalvaFileDialog1.Filter = My.Resources.File_MSI & " (*.msi)|*.msi|" & My.Resources.Tutti_i_file & " (*.*)|*.*"
        SalvaFileDialog1.FileName = NomeFileDaScaricare

        ' Repeats the dialog until the user picks a file or confirms abandoning the download;
        ' declining that confirmation shows the save dialog again.
        While StoInSottociclo = False
            SalvaFileLocale = SalvaFileDialog1.ShowDialog
            If Not SalvaFileLocale = System.Windows.Forms.DialogResult.OK Then
                If MsgBox(My.Resources.Vuoi_annullare_lo_scaricamento_dell_aggiornamento, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    StoInSottociclo = True
                End If
            Else
                StoInSottociclo = True
            End If
        End While
        ' Stored even on cancel, but callers use it only when the result is OK.
        PercorsoFileLocaleScaricato_internal = SalvaFileDialog1.FileName
    End Function

    Public Sub DownloadFileInBackground(WebAddress As String, LocalAddress As String)
        ' Appends year, month and day with no zero padding, so the URL usually differs from one
        ' day to the next.
        WebAddress = WebAddress & "?" & Date.Today.Year.ToString & Date.Today.Month.ToString & Date.Today.Day.ToString
        Dim WebTargetAsUri As New Uri(WebAddress)
        ' Handlers are attached per download and removed in DownloadTerminato, so a later call
        ' does not attach them twice.
        AddHandler IstanzaClientWeb_internal.DownloadFileCompleted, AddressOf DownloadTerminato
        AddHandler IstanzaClientWeb_internal.DownloadProgressChanged, AddressOf DownloadInCorso
        ChiaviRegistro_public.UltimaFaseAutoUpdateEseguita = UltimaAzioneUpdate.PRIMA_DI_DOWNLOAD_ASYNC
        ' DownloadFileAsync returns before the transfer ends, so the next phase marker records
        ' "download started", not "download finished".
        IstanzaClientWeb_internal.DownloadFileAsync(WebTargetAsUri, LocalAddress)
        ChiaviRegistro_public.UltimaFaseAutoUpdateEseguita = UltimaAzioneUpdate.DOPO_DI_DOWNLOAD_ASYNC


    End Sub

    Private Sub DownloadTerminato(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs)
        Dim CarVirgoletta As String = Chr(34)

        Try
            ' Detaching in a Try keeps a failure here from stopping the outcome handling below.
            RemoveHandler IstanzaClientWeb_internal.DownloadFileCompleted, AddressOf DownloadTerminato
            RemoveHandler IstanzaClientWeb_internal.DownloadProgressChanged, AddressOf DownloadInCorso

        Catch ex As Exception

        End Try

        ' Cancellation clears the flag in EseguiChiusura before CancelAsync, so a cancelled
        ' download takes the else branch even when e.Error is Nothing.
        If SwAggiornamentoScaricatoCompletamente_internal = True AndAlso e.Error Is Nothing Then
            'AVVIO DEL PROGRAMMA NELLA FASE DI POST GET:
            PercorsoFileLocaleScaricato_internal = CarVirgoletta & PercorsoFileLocaleScaricato_internal & CarVirgoletta
            ComandoInstallazioneFinale_internal = "msiexec /i " & PercorsoFileLocaleScaricato_internal
            ChiaviRegistro_public.UltimaFaseAutoUpdateEseguita = UltimaAzioneUpdate.FINE_SCARICA_VERSIONE_NUOVA
            Call EseguiChiusura(True)
        Else
            MsgBox(My.Resources.L_aggiornamento_di_LanleRix_Console_è_stato_annullato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Try
                ' Removes the partial file; any exception is reported to the user and does not
                ' stop the form from closing.
                System.IO.File.Delete(PercorsoFileLocaleScaricato_internal)
            Catch ex As Exception
                MsgBox(My.Resources.Errori_riscontrati_durante_la_cancellazione_del_file_scaricato_parzialmente_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
            ChiaviRegistro_public.UltimaFaseAutoUpdateEseguita = UltimaAzioneUpdate.FINITO_OK_SENZA_UPDATE
            Call EseguiChiusura(False)
        End If
    End Sub

    Private Sub DownloadInCorso(sender As Object, e As DownloadProgressChangedEventArgs)
        ' ProgressPercentage runs 0-100, matching the Maximum set before the download.
        ProgressBarScaricamento.Value = e.ProgressPercentage
        Application.DoEvents()
    End Sub

    Public Sub EseguiChiusura(Esito As Boolean)
        ' Records the outcome that ShowDialogConDati returns once Close ends the modal loop.
        SwAggiornamentoScaricatoCompletamente_internal = Esito
        TimerAttesaIniziale.Stop()
        Try
            ' Wrapped in Try so that closing goes ahead even if cancelling fails.
            IstanzaClientWeb_internal.CancelAsync()
        Catch ex As Exception
        End Try
        Me.Close()
    End Sub

    Public Sub CercaVersioniLocaliInstallate(ByRef SwLanleRixConnectorInstallato As Boolean, ByRef VersioneLanleRixConnectorLocale As Version, ByRef SwLogiXSCCMConnectorInstallato As Boolean, ByRef VersioneLogiXSCCMConnectorLocale As Version, ByRef SwLanleRixWebConnectorInstallato As Boolean, ByRef VersioneLanleRixWebConnectorLocale As Version)
        Dim TemporaryVersion As New Version(0, 0, 0)
        Dim ProductID As Guid
        ' Each product lookup fills its GUID and version through ByRef, and its Boolean result
        ' becomes the installed flag.
        If LeggiChiaveLocalMachineSoftwareGarbeVoProdottiInstallati(Prodotto.LanleRixConnector, ProductID, VersioneLanleRixConnectorLocale) = True Then
            SwLanleRixConnectorInstallato = True
        Else
            SwLanleRixConnectorInstallato = False
        End If
        Dim ProductGuidSCCM As Guid
        Dim ProductGuidWeb As Guid
        If LeggiChiaveLocalMachineSoftwareGarbeVoProdottiInstallati(Prodotto.LanleRixWebConnector, ProductGuidWeb, VersioneLanleRixWebConnectorLocale) = True Then
            SwLanleRixWebConnectorInstallato = True
        Else
            SwLanleRixWebConnectorInstallato = False
        End If
        ' The LogiXSCCM values come from the BrariDexConnector product entry.
        If LeggiChiaveLocalMachineSoftwareGarbeVoProdottiInstallati(Prodotto.BrariDexConnector, ProductGuidSCCM, VersioneLogiXSCCMConnectorLocale) = True Then
            SwLogiXSCCMConnectorInstallato = True
        Else
            SwLogiXSCCMConnectorInstallato = False
        End If
    End Sub

End Class
