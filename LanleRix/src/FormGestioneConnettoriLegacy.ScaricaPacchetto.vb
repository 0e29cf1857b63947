' Downloads legacy connector installer packages, runs the "sc" command, and handles the license
' choice and the configuration, help and report buttons of the form. ScaricaPacchetto records the
' product in PacchettoCorrentementeInDownload_internal, deletes any earlier local copy, and calls
' DownloadFileInBackground. That method checks the remote file with a HEAD request and then starts
' an asynchronous download on IstanzaClientWeb_internal, with DownloadInCorso and
' DownloadTerminato attached as handlers. ScaricaPacchetto loops on Application.DoEvents until
' that field is reset to Prodotto.Nessuno, and then returns
' SwPacchettoScaricatoCorrettamente_internal, which only DownloadTerminato sets to True.
' LanciaServiceControl waits in the same busy-wait way on a flag that its Exited handler clears.
Imports System.ServiceProcess
Imports System.IO
Imports LanleRix.ModuliComuni

Partial Public Class FormGestioneConnettoriLegacy
    Inherits System.Windows.Forms.Form

#Region "Variabili"


#End Region

#Region "Metodi"

    ''' <summary>
    ''' Runs "sc" with the given arguments in a hidden window and blocks the caller until the
    ''' process exits, keeping the form responsive through DoEvents. The result is False only when
    ''' the process cannot be started; the exit code of "sc" is not examined.
    ''' </summary>
    Public Function LanciaServiceControl(ByVal StringaArgomenti As String) As Boolean

        Dim RisultatoProgramma As Boolean
        Dim ProcessoInstallazione As New Process

        ' Starts as success and is changed only in the Catch of Start.
        RisultatoProgramma = True

        'passaggio 1 - preparazione per il lancio del programma di installazione
        ProcessoInstallazione.EnableRaisingEvents = True
        ' EnableRaisingEvents is required for Exited to fire; without it
        ' ProcessoInstallazioneTerminato is never called and the wait loop below never ends.
        AddHandler ProcessoInstallazione.Exited, AddressOf ProcessoInstallazioneTerminato

        ProcessoInstallazione.StartInfo.FileName = "sc"
        ProcessoInstallazione.StartInfo.CreateNoWindow = True
        ProcessoInstallazione.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        ProcessoInstallazione.StartInfo.Arguments = StringaArgomenti

        'passaggio 2 - lancio del programma di installazione
        SwProcessoInstallazioneModuloInEsecuzione_internal = True
        ' The flag is set before Start so that an early exit, whose handler clears it, cannot be
        ' overwritten afterwards and leave the loop spinning.
        Try
            ProcessoInstallazione.Start()
        Catch ex As Exception
            RisultatoProgramma = False
            ' On a failed start the flag is cleared here, because no Exited event will come, so
            ' the loop below is skipped.
            SwProcessoInstallazioneModuloInEsecuzione_internal = False
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        'passaggio 3 - mettiamolo in attesa mantenendo la casella attiva
        Do While SwProcessoInstallazioneModuloInEsecuzione_internal
            ' The loop ends only when ProcessoInstallazioneTerminato clears the flag; DoEvents
            ' keeps processing window messages in the meantime.
            Application.DoEvents()
        Loop

        Return RisultatoProgramma

    End Function

    ''' <summary>
    ''' Exited handler with no parameters, accepted through relaxed delegate conversion; its only
    ''' job is to end the wait in LanciaServiceControl.
    ''' </summary>
    Public Sub ProcessoInstallazioneTerminato()
        SwProcessoInstallazioneModuloInEsecuzione_internal = False
    End Sub

    ''' <summary>
    ''' Metodo che consente lo scaricamento del pacchetto di installazione indicato attraverso il parametro ricevuto
    ''' </summary>
    ''' <param name="TipoProdotto">il tipo di LanleRix da scaricare</param>
    ''' <param name="NomePacchettoMSI">variabile nella quale verrà inserito il nome completo del pacchetto</param>
    ''' <returns>True se lo scaricamento è terminato correttamente, False se si è verificato un problema</returns>
    Public Function ScaricaPacchetto(ByVal TipoProdotto As Prodotto, ByRef NomePacchettoMSI As String) As Boolean
        ' Used here only as the exit condition of the read-polling loops below, not as the
        ' returned value; the result comes from SwPacchettoScaricatoCorrettamente_internal.
        Dim RispostaMetodo As Boolean = True

        ' Resets the shared flags before each download: the deletion flag is assumed to succeed,
        ' the success flag stays False until DownloadTerminato confirms completion, and the
        ' completeness flag stays True unless the HEAD check in DownloadFileInBackground fails.
        SwPacchettoEliminatoCorrettamente_internal = True
        SwPacchettoScaricatoCorrettamente_internal = False
        SwPacchettoScaricatoCompletamente_internal = True

        ' Every wait loop in this method runs while this field equals TipoProdotto; it is reset to
        ' Nessuno when deletion fails, when the download cannot start, or when DownloadTerminato
        ' runs.
        PacchettoCorrentementeInDownload_internal = TipoProdotto                    'memorizziamo l'informazione di quale pacchetto stiamo per scaricare

        LabelProgressoParziale.Text = My.Resources.Scaricamento_del_pacchetto & ":"

        ' Lets the label update paint before the blocking work that follows.
        Application.DoEvents()

        Select Case TipoProdotto

            Case Prodotto.LanleRixConsole

                ' The ByRef parameter receives only the file name with ".msi" appended, not the
                ' full local path.
                NomePacchettoMSI = NomeFileLanleRixConsoleInRete_internal & ".msi"                                'contiene il nome dell'MSI

                Try
                    ' File.Delete does not throw when the file is missing, so this Catch is
                    ' reached only when an existing copy cannot be removed, for example because it
                    ' is locked or access is denied.
                    File.Delete(PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLanleRixConsoleInRete_internal & ".msi")
                Catch ex As Exception
                    SwPacchettoEliminatoCorrettamente_internal = False
                    ' Resetting the field here makes both wait loops fall through at once, so the
                    ' method returns the False already set in
                    ' SwPacchettoScaricatoCorrettamente_internal.
                    PacchettoCorrentementeInDownload_internal = Prodotto.Nessuno
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If SwPacchettoEliminatoCorrettamente_internal Then
                    LabelAzioneCorrente.Text = My.Resources.Scaricamento_di & " " & My.Resources.LanleRix_Console
                    ' The remote resource is requested with a ".txt" extension and written locally
                    ' under the ".msi" name; a False result means the HEAD check failed and the
                    ' field was already reset inside DownloadFileInBackground.
                    If Not DownloadFileInBackground(PosizioneLanleRixConsoleInRete_internal & "/" & NomeFileLanleRixConsoleInRete_internal & ".txt",
                                                    PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLanleRixConsoleInRete_internal & ".msi") Then
                        PacchettoCorrentementeInDownload_internal = Prodotto.Nessuno
                    End If
                End If

                ' Polls until the local file can be read as a whole. A read that throws, because
                ' the file does not exist yet or is still held by the download, is ignored and the
                ' loop tries again. Success only stops the polling; the loop at the end of the
                ' method still waits for completion.
                Do While RispostaMetodo AndAlso PacchettoCorrentementeInDownload_internal = TipoProdotto
                    Try
                        ' The length is read only to force the read; its value is discarded.
                        File.ReadAllBytes(PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLanleRixConsoleInRete_internal & ".msi").GetLength(0)
                        RispostaMetodo = False
                    Catch
                    End Try
                    Application.DoEvents()
                Loop

            ' Same sequence as the previous case, using the connector fields and label text.
            Case Prodotto.LanleRixConnector

                NomePacchettoMSI = NomeFileLanleRixConnectorInRete_internal & ".msi"                                'contiene il nome dell'MSI

                Try
                    File.Delete(PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLanleRixConnectorInRete_internal & ".msi")
                Catch ex As Exception
                    SwPacchettoEliminatoCorrettamente_internal = False
                    PacchettoCorrentementeInDownload_internal = Prodotto.Nessuno
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If SwPacchettoEliminatoCorrettamente_internal Then
                    LabelAzioneCorrente.Text = My.Resources.Scaricamento_di & " " & My.Resources.LanleRix_Connector
                    If Not DownloadFileInBackground(PosizioneLanleRixConnectorInRete_internal & "/" & NomeFileLanleRixConnectorInRete_internal & ".txt",
                                                    PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLanleRixConnectorInRete_internal & ".msi") Then
                        PacchettoCorrentementeInDownload_internal = Prodotto.Nessuno
                    End If
                End If
                Do While RispostaMetodo AndAlso PacchettoCorrentementeInDownload_internal = TipoProdotto
                    Try
                        File.ReadAllBytes(PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLanleRixConnectorInRete_internal & ".msi").GetLength(0)
                        RispostaMetodo = False
                    Catch
                    End Try
                    Application.DoEvents()
                Loop

            ' Same sequence, using the web connector fields.
            Case Prodotto.LanleRixWebConnector

                NomePacchettoMSI = NomeFileLanleRixWebConnectorInRete_internal & ".msi"                                'contiene il nome dell'MSI

                Try
                    File.Delete(PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLanleRixWebConnectorInRete_internal & ".msi")
                Catch ex As Exception
                    SwPacchettoEliminatoCorrettamente_internal = False
                    PacchettoCorrentementeInDownload_internal = Prodotto.Nessuno
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If SwPacchettoEliminatoCorrettamente_internal Then
                    LabelAzioneCorrente.Text = My.Resources.Scaricamento_di & " " & My.Resources.LanleRix_Web_Connector
                    If Not DownloadFileInBackground(PosizioneLanleRixWebConnectorInRete_internal & "/" & NomeFileLanleRixWebConnectorInRete_internal & ".txt",
                                                    PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLanleRixWebConnectorInRete_internal & ".msi") Then
                        PacchettoCorrentementeInDownload_internal = Prodotto.Nessuno
                    End If
                End If
                Do While RispostaMetodo AndAlso PacchettoCorrentementeInDownload_internal = TipoProdotto
                    Try
                        File.ReadAllBytes(PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLanleRixWebConnectorInRete_internal & ".msi").GetLength(0)
                        RispostaMetodo = False
                    Catch
                    End Try
                    Application.DoEvents()
                Loop

            ' Same sequence, using the portal connector fields.
            Case Prodotto.LanleRixPortalConnector

                NomePacchettoMSI = NomeFileLanleRixPortalConnectorInRete_internal & ".msi"                                'contiene il nome dell'MSI

                Try
                    File.Delete(PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLanleRixPortalConnectorInRete_internal & ".msi")
                Catch ex As Exception
                    SwPacchettoEliminatoCorrettamente_internal = False
                    PacchettoCorrentementeInDownload_internal = Prodotto.Nessuno
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If SwPacchettoEliminatoCorrettamente_internal Then
                    LabelAzioneCorrente.Text = My.Resources.Scaricamento_di & " " & My.Resources.LanleRix_Portal_Connector
                    If Not DownloadFileInBackground(PosizioneLanleRixPortalConnectorInRete_internal & "/" & NomeFileLanleRixPortalConnectorInRete_internal & ".txt",
                                                    PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLanleRixPortalConnectorInRete_internal & ".msi") Then
                        PacchettoCorrentementeInDownload_internal = Prodotto.Nessuno
                    End If
                End If
                Do While RispostaMetodo AndAlso PacchettoCorrentementeInDownload_internal = TipoProdotto
                    Try
                        File.ReadAllBytes(PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLanleRixPortalConnectorInRete_internal & ".msi").GetLength(0)
                        RispostaMetodo = False
                    Catch
                    End Try
                    Application.DoEvents()
                Loop

            ' This product uses the fields whose names carry LogiXSCCM, together with the SCCM
            ' connector label.
            Case Prodotto.BrariDexConnector

                NomePacchettoMSI = NomeFileLogiXSCCMConnectorInRete_internal & ".msi"                                'contiene il nome dell'MSI

                Try
                    File.Delete(PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLogiXSCCMConnectorInRete_internal & ".msi")
                Catch ex As Exception
                    SwPacchettoEliminatoCorrettamente_internal = False
                    PacchettoCorrentementeInDownload_internal = Prodotto.Nessuno
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If SwPacchettoEliminatoCorrettamente_internal Then
                    LabelAzioneCorrente.Text = My.Resources.Scaricamento_di & " " & My.Resources.LanleRix_Connector_per_Microsoft_SCCM
                    If Not DownloadFileInBackground(PosizioneLogiXSCCMConnectorInRete_internal & "/" & NomeFileLogiXSCCMConnectorInRete_internal & ".txt",
                                                    PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLogiXSCCMConnectorInRete_internal & ".msi") Then
                        PacchettoCorrentementeInDownload_internal = Prodotto.Nessuno
                    End If
                End If
                Do While RispostaMetodo AndAlso PacchettoCorrentementeInDownload_internal = TipoProdotto
                    Try
                        File.ReadAllBytes(PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLogiXSCCMConnectorInRete_internal & ".msi").GetLength(0)
                        RispostaMetodo = False
                    Catch
                    End Try
                    Application.DoEvents()
                Loop
        End Select

        ' Final wait shared by every case. It returns only after the field leaves TipoProdotto,
        ' which happens in DownloadTerminato or on an earlier failure.
        Do While PacchettoCorrentementeInDownload_internal = TipoProdotto
            Application.DoEvents()
        Loop

        Return SwPacchettoScaricatoCorrettamente_internal

    End Function

    ''' <summary>
    ''' Earlier variant of ScaricaPacchetto: it uses the file names exactly as stored, with no
    ''' ".msi" or ".txt" suffix, and ignores the result of DownloadFileInBackground. That still
    ''' works because a failed HEAD check resets PacchettoCorrentementeInDownload_internal, which
    ''' ends the wait loop.
    ''' </summary>
    Public Function OLD_ScaricaPacchetto(ByVal TipoProdotto As Prodotto, ByRef NomePacchettoMSI As String) As Boolean

        SwPacchettoEliminatoCorrettamente_internal = True
        SwPacchettoScaricatoCorrettamente_internal = False
        SwPacchettoScaricatoCompletamente_internal = True

        PacchettoCorrentementeInDownload_internal = TipoProdotto                    'memorizziamo l'informazione di quale pacchetto stiamo per scaricare

        LabelProgressoParziale.Text = My.Resources.Scaricamento_del_pacchetto & ":"

        Application.DoEvents()

        Select Case TipoProdotto

            Case Prodotto.LanleRixConsole
                ' The ByRef output here is the stored name unchanged.
                NomePacchettoMSI = NomeFileLanleRixConsoleInRete_internal
                Try
                    File.Delete(PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLanleRixConsoleInRete_internal)
                Catch ex As Exception
                    SwPacchettoEliminatoCorrettamente_internal = False
                    PacchettoCorrentementeInDownload_internal = Prodotto.Nessuno
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If SwPacchettoEliminatoCorrettamente_internal Then
                    LabelAzioneCorrente.Text = My.Resources.Scaricamento_di & " " & My.Resources.LanleRix_Console
                    ' The result is not checked; a failure is reported through the shared field
                    ' and flags instead.
                    DownloadFileInBackground(PosizioneLanleRixConsoleInRete_internal & "/" & NomeFileLanleRixConsoleInRete_internal,
                                             PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLanleRixConsoleInRete_internal)
                End If

            Case Prodotto.LanleRixConnector
                NomePacchettoMSI = NomeFileLanleRixConnectorInRete_internal
                Try
                    File.Delete(PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLanleRixConnectorInRete_internal)
                Catch ex As Exception
                    SwPacchettoEliminatoCorrettamente_internal = False
                    PacchettoCorrentementeInDownload_internal = Prodotto.Nessuno
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If SwPacchettoEliminatoCorrettamente_internal Then
                    LabelAzioneCorrente.Text = My.Resources.Scaricamento_di & " " & My.Resources.LanleRix_Connector
                    DownloadFileInBackground(PosizioneLanleRixConnectorInRete_internal & "/" & NomeFileLanleRixConnectorInRete_internal,
                                             PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLanleRixConnectorInRete_internal)
                End If

            Case Prodotto.LanleRixWebConnector
                NomePacchettoMSI = NomeFileLanleRixWebConnectorInRete_internal
                Try
                    File.Delete(PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLanleRixWebConnectorInRete_internal)
                Catch ex As Exception
                    SwPacchettoEliminatoCorrettamente_internal = False
                    PacchettoCorrentementeInDownload_internal = Prodotto.Nessuno
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If SwPacchettoEliminatoCorrettamente_internal Then
                    LabelAzioneCorrente.Text = My.Resources.Scaricamento_di & " " & My.Resources.LanleRix_Web_Connector
                    DownloadFileInBackground(PosizioneLanleRixWebConnectorInRete_internal & "/" & NomeFileLanleRixWebConnectorInRete_internal,
                                             PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLanleRixWebConnectorInRete_internal)
                End If

            Case Prodotto.LanleRixPortalConnector
                NomePacchettoMSI = NomeFileLanleRixPortalConnectorInRete_internal
                Try
                    File.Delete(PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLanleRixPortalConnectorInRete_internal)
                Catch ex As Exception
                    SwPacchettoEliminatoCorrettamente_internal = False
                    PacchettoCorrentementeInDownload_internal = Prodotto.Nessuno
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If SwPacchettoEliminatoCorrettamente_internal Then
                    LabelAzioneCorrente.Text = My.Resources.Scaricamento_di & " " & My.Resources.LanleRix_Portal_Connector
                    DownloadFileInBackground(PosizioneLanleRixPortalConnectorInRete_internal & "/" & NomeFileLanleRixPortalConnectorInRete_internal,
                                             PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLanleRixPortalConnectorInRete_internal)
                End If

            Case Prodotto.BrariDexConnector
                NomePacchettoMSI = NomeFileLogiXSCCMConnectorInRete_internal
                Try
                    File.Delete(PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLogiXSCCMConnectorInRete_internal)
                Catch ex As Exception
                    SwPacchettoEliminatoCorrettamente_internal = False
                    PacchettoCorrentementeInDownload_internal = Prodotto.Nessuno
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If SwPacchettoEliminatoCorrettamente_internal Then
                    LabelAzioneCorrente.Text = My.Resources.Scaricamento_di & " " & My.Resources.LanleRix_Connector_per_Microsoft_SCCM
                    DownloadFileInBackground(PosizioneLogiXSCCMConnectorInRete_internal & "/" & NomeFileLogiXSCCMConnectorInRete_internal,
                                             PercorsoDirectoryDownloadLocale_internal & "\" & NomeFileLogiXSCCMConnectorInRete_internal)
                End If
        End Select

        ' Waits with DoEvents until a download failure or DownloadTerminato moves the field away
        ' from TipoProdotto.
        Do While PacchettoCorrentementeInDownload_internal = TipoProdotto
            Application.DoEvents()
        Loop

        Return SwPacchettoScaricatoCorrettamente_internal

    End Function


    ''' <summary>
    ''' Metodo che consente lo scaricamento in background del pacchetto indicado attraverso il parametro WebAddress utilizzando come percorso in rete l'indirizzo WebAddress e dopo aver effettuato un check della raggiungibiltà della risorsa
    ''' come percorso sul disco locale verrà utilizzato LocalAddress
    ''' </summary>
    ''' <param name="WebAddress">rappresenta l'indirizzo web dove è contenuto il pacchetto da scaricare</param>
    ''' <param name="LocalAddress">rappresenta il percorso dove verrà salvato il pacchetto</param>
    ''' <returns>False se non riesce l'avvio del download, True se il download è partito senza intoppi</returns>
    Private Function DownloadFileInBackground(ByVal WebAddress As String, ByVal LocalAddress As String) As Boolean

        ' Before any download starts, a HEAD request confirms that the resource is reachable. The
        ' URL first gets a query string built from the current year, month and day joined without
        ' padding, so it changes once a day. On success the method records the local path, resets
        ' the progress state, attaches the two event handlers, and returns True as soon as the
        ' asynchronous download has started.
        Dim SwErrori As Boolean = False
        Dim RichiestaWeb As Net.HttpWebRequest
        Dim RispostaWeb As Net.HttpWebResponse
        Dim URLDaRaggiungere As Uri

        'necessario per evitare che un eventuale vecchia directory sul web server possa evitare di scaricare il nuovo pacchetto
        WebAddress = WebAddress & "?" & Date.Today.Year.ToString & Date.Today.Month.ToString & Date.Today.Day.ToString

        'indichiamo l'indirizzo da raggiungere
        URLDaRaggiungere = New Uri(WebAddress)

        'verifichiamo la presenza del file da scaricare
        RichiestaWeb = Net.HttpWebRequest.Create(WebAddress)
        ' HEAD fetches only the headers. HttpWebRequest throws on connection errors and on
        ' non-success status codes, so any such failure leads to the Catch.
        RichiestaWeb.Method = "HEAD"
        Try
            RispostaWeb = RichiestaWeb.GetResponse
        Catch ex As Exception
            SwErrori = True
            ' Clearing the completeness flag and the current product marks the attempt as failed
            ' and releases the wait loops in ScaricaPacchetto.
            SwPacchettoScaricatoCompletamente_internal = False
            PacchettoCorrentementeInDownload_internal = Prodotto.Nessuno
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not SwErrori Then

            Dim StatoRisposta As Net.HttpStatusCode

            StatoRisposta = RispostaWeb.StatusCode
            ' The response is closed right away so that the HEAD connection is released before the
            ' download opens a new one.
            RispostaWeb.Close()

            ' Stored so that DownloadTerminato can delete the partial file if the download fails.
            NomeFilePacchettoCorrentementeInDownload_internal = LocalAddress            'registriamo il percorso completo del pacchetto

            ProgressBarScaricamento.Value = 0                                           'resettiamo la progressbar
            ' Reset so that DownloadTerminato acts on this download; it sets the switch back to
            ' True the first time it runs.
            SwDownloadCorrenteTerminato_internal = False                                'resettiamo lo switch di termine dello scaricamento corrente
            ' The handlers are added on every call and removed in DownloadTerminato, which keeps
            ' them from piling up over repeated downloads on the same client instance.
            AddHandler IstanzaClientWeb_internal.DownloadFileCompleted, AddressOf DownloadTerminato    'registriamo l'evento che ci avverte del termine dello scaricamento
            AddHandler IstanzaClientWeb_internal.DownloadProgressChanged, AddressOf DownloadInCorso    'registriamo l'evento di progresso dello scaricamento
            ' Returns at once; completion is signalled only through DownloadFileCompleted.
            IstanzaClientWeb_internal.DownloadFileAsync(URLDaRaggiungere, LocalAddress)
        End If

        Return Not SwErrori

    End Function

    ''' <summary>
    ''' Metodo che controlla se il download è terminato e se tutto è andato a buon fine. Controlli e operazioni di pulizia vengono svolti all'interno del metodo
    ''' </summary>
    Private Sub DownloadTerminato(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs)

        ' The switch makes the handler run its body at most once per download started by
        ' DownloadFileInBackground.
        If Not SwDownloadCorrenteTerminato_internal Then

            SwDownloadCorrenteTerminato_internal = True
            Try
                ' Detaching here pairs with the AddHandler calls in DownloadFileInBackground, so
                ' the next download does not raise these handlers twice.
                RemoveHandler IstanzaClientWeb_internal.DownloadFileCompleted, AddressOf DownloadTerminato  'rimuoviamo l'evento
                RemoveHandler IstanzaClientWeb_internal.DownloadProgressChanged, AddressOf DownloadInCorso  'rimuoviamo l'evento
            Catch ex As Exception
            End Try

            ' Resetting the current product is what ends the wait loops in ScaricaPacchetto, on
            ' success and on failure alike.
            PacchettoCorrentementeInDownload_internal = Prodotto.Nessuno                           'azzeriamo la variabile

            'verifichiamo come è andato lo scaricamento
            If SwPacchettoScaricatoCompletamente_internal AndAlso e.Error Is Nothing Then
                SwPacchettoScaricatoCorrettamente_internal = True
                Exit Sub
            End If

            MsgBox(My.Resources.Il_pacchetto_non_è_stato_scaricato_completamente, MsgBoxStyle.Critical, My.Resources.Attenzione)
            PacchettoCorrentementeInDownload_internal = Prodotto.Nessuno
            SwPacchettoScaricatoCorrettamente_internal = False

            Try
                ' Removes the partial file at the path recorded before the download started; a
                ' failure here is only reported to the user.
                File.Delete(NomeFilePacchettoCorrentementeInDownload_internal)
            Catch ex As Exception
                MsgBox(My.Resources.Errori_riscontrati_durante_la_cancellazione_del_file_scaricato_parzialmente_Il_sistema_ha_risposto_con_il_messaggio & ": " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Metodo invocato durante lo scaricamento del pacchetto per aggiornare la progressbar sulla form di wizard
    ''' </summary>
    Private Sub DownloadInCorso(ByVal sender As Object, ByVal e As System.Net.DownloadProgressChangedEventArgs)

        ' ProgressPercentage runs from 0 to 100 and is copied directly into the progress bar;
        ' DoEvents repaints it while the caller is busy-waiting.
        ProgressBarScaricamento.Value = e.ProgressPercentage
        Application.DoEvents()

    End Sub

    Private Sub RadioButtonLicenzaAccetto_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonLicenzaAccetto.CheckedChanged

        ' The Next button is enabled by accepting the license only while the wizard is in the
        ' license step; in any other state the choice has no effect on the button.
        If StatoInstallazione_internal = EnumStatoInstallazione.MOSTRA_LICENZA Then
            ButtonAvanti.Enabled = True
        End If

    End Sub

    Private Sub RadioButtonLicenzaRifiuto_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButtonLicenzaRifiuto.CheckedChanged

        ' Mirrors the accept handler: choosing refusal during the license step disables Next.
        If StatoInstallazione_internal = EnumStatoInstallazione.MOSTRA_LICENZA Then
            ButtonAvanti.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Metodo che restituisce il percorso della directory dove verranno scaricati i pacchetti
    ''' </summary>
    ''' <param name="PercorsoDirectory">Percorso della directory dove scaricare i pacchetti</param>
    ''' <returns>True se il percorso esiste o è stato creato con successo, False per errore</returns>
    Public Function RestituisciDirectoryPerIlDownload(ByRef PercorsoDirectory As String) As Boolean

        ' Builds the path ApplicationData\GarbeVo\Downloads, creating the parent folder and then
        ' the Downloads folder if either is missing. The ByRef parameter is written only when the
        ' method returns True, so on failure the caller's variable keeps its earlier value; if the
        ' folder already exists, nothing is created and True is returned.
        Dim RispostaMetodo As Boolean = True
        Dim PercorsoDirectoryParziale As String = ""
        Dim PercorsoDirectoryCompleto As String = ""

        PercorsoDirectoryParziale = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\GarbeVo"
        PercorsoDirectoryCompleto = PercorsoDirectoryParziale & "\Downloads"

        ' Creation is attempted only when the full path is missing, and the parent is created
        ' first whenever it is also missing.
        If Not Directory.Exists(PercorsoDirectoryCompleto) Then
            If Not Directory.Exists(PercorsoDirectoryParziale) Then
                Try
                    Directory.CreateDirectory(PercorsoDirectoryParziale)
                Catch ex As Exception
                    RispostaMetodo = False
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                'creiamo anche la directory principale
                If RispostaMetodo Then
                    Try
                        Directory.CreateDirectory(PercorsoDirectoryCompleto)
                    Catch ex As Exception
                        RispostaMetodo = False
                        MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try
                End If
            Else
                Try
                    Directory.CreateDirectory(PercorsoDirectoryCompleto)
                Catch ex As Exception
                    RispostaMetodo = False
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
            End If
        End If

        ' The output path is assigned only after every creation step has succeeded.
        If RispostaMetodo Then
            PercorsoDirectory = PercorsoDirectoryCompleto
        End If

        Return RispostaMetodo

    End Function

#End Region


#Region "Controlli"
    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click

        Me.Close()

    End Sub

    Private Sub ButtonConfiguraLanleRixConnector_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConfiguraLanleRixConnector.Click
        ' Opens the configuration wizard for the connector component type, passing the four date
        ' and time formats held in ChiaviRegistro_public.
        Dim FormConfiguraComponente As New LanleRix.ConfigurazioneConnettore.FormWizardConfigurazione
        FormConfiguraComponente.ShowDialogConDati(ConfigurazioneConnettore.TipoComponente.Connector, ChiaviRegistro_public.FormatoDataOraLunga, ChiaviRegistro_public.FormatoDataOraBreve, ChiaviRegistro_public.FormatoDataLunga, ChiaviRegistro_public.FormatoDataBreve)

    End Sub

    Private Sub ButtonConfiguraLogiXSCCMConnector_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConfiguraLogiXSCCMConnector.Click
        Dim FormConfiguraComponente As New LanleRix.ConfigurazioneConnettore.FormWizardConfigurazione
        ' Same wizard, opened for the RALBETO_CONNECTOR component type.
        FormConfiguraComponente.ShowDialogConDati(ConfigurazioneConnettore.TipoComponente.RALBETO_CONNECTOR, ChiaviRegistro_public.FormatoDataOraLunga, ChiaviRegistro_public.FormatoDataOraBreve, ChiaviRegistro_public.FormatoDataLunga, ChiaviRegistro_public.FormatoDataBreve)

    End Sub

    Private Sub ButtonConfiguraLanleRixWebConnector_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConfiguraLanleRixWebConnector.Click
        Dim FormConfiguraComponente As New LanleRix.ConfigurazioneConnettore.FormWizardConfigurazione
        ' Same wizard, opened for the WEB_CONNECTOR component type.
        FormConfiguraComponente.ShowDialogConDati(ConfigurazioneConnettore.TipoComponente.WEB_CONNECTOR, ChiaviRegistro_public.FormatoDataOraLunga, ChiaviRegistro_public.FormatoDataOraBreve, ChiaviRegistro_public.FormatoDataLunga, ChiaviRegistro_public.FormatoDataBreve)

    End Sub

    Private Sub ButtonConfiguraLanleRixPortalConnector_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConfiguraLanleRixPortalConnector.Click
        Dim FormConfiguraComponente As New LanleRix.ConfigurazioneConnettore.FormWizardConfigurazione
        ' Same wizard, opened for the PORTAL_CONNECTOR component type.
        FormConfiguraComponente.ShowDialogConDati(ConfigurazioneConnettore.TipoComponente.PORTAL_CONNECTOR, ChiaviRegistro_public.FormatoDataOraLunga, ChiaviRegistro_public.FormatoDataOraBreve, ChiaviRegistro_public.FormatoDataLunga, ChiaviRegistro_public.FormatoDataBreve)

    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        ' The help file and topic come from Help35, and the ModuliComuni instance, built for the
        ' Lanrotro connection type, displays the topic for this form.
        Dim Stored As New LanleRix.StoredProcedures.Help35
        Dim Ambiente As New ModuliComuni.ModuliComuni(ModuloInizio.TipoConnessione_public.Lanrotro)

        Ambiente.ShowHelp(Me, Stored.HelpFile, HelpNavigator.Topic, Stored.TPInstallazioneConnettoriLegacy)

    End Sub

    Private Sub ButtonWebConnectorRapporto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonWebConnectorRapporto.Click

        ' Both report buttons open the same report through
        ' VisualizzaRapportoErroreInstallazioneWebImpossibile.
        VisualizzaRapportoErroreInstallazioneWebImpossibile()

    End Sub

    Private Sub ButtonPortalConnectorRapporto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonPortalConnectorRapporto.Click

        VisualizzaRapportoErroreInstallazioneWebImpossibile()

    End Sub

#End Region

End Class
