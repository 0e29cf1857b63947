Imports System.ServiceProcess
Imports System.Threading
''' <summary>
''' Waiting window that starts or stops one service on the UI thread and reports the outcome. Use a
''' new instance for each call, because the window closes itself when the work ends.
''' </summary>
Public Class FormAttesaCambioStatoServizio

    'variabili private
    Private ValoreRitornoInterno As Boolean = False
    Private TipoAttesaInterno As TipoAttesaCambioStatoServizio
    Private ServizioInterno As ServiceController
    Private AnnullatoInterno As Boolean = False
    'funzioni di gestione
    ''' <summary>
    ''' Apre la form e automaticamente esegue le operazioni richieste. L'esito delle operazioni viene restituito
    ''' </summary>
    ''' <param name="Servizio">Il servizio con cui lavorare</param>
    ''' <param name="TipoAttesa">Il tipo di attesa da eseguire</param>
    ''' <returns>True se le operazioni andate a buon fine, False altrimenti</returns>
    ''' <remarks></remarks>
    Public Function ShowDialogConDati(ByRef Servizio As ServiceController, ByVal TipoAttesa As TipoAttesaCambioStatoServizio) As Boolean
        ' These fields must be set before EseguiAttesa runs, because it reads both of them.
        TipoAttesaInterno = TipoAttesa
        ServizioInterno = Servizio

        Show()
        ' Show() is not modal, so the wait runs here on the UI thread and returns only after the
        ' window has closed. Closing a form opened with Show disposes it, so this instance cannot
        ' be used again.
        EseguiAttesa()

        'restituisco il valore
        Return ValoreRitornoInterno
    End Function
    ''' <summary>
    ''' Esegue la procedura di attesa richiesta (modificata la LabelMessaggio), poi chiude la procedura
    ''' </summary>
    ''' <remarks></remarks>
    Sub EseguiAttesa()
        ' DoEvents lets the newly shown window paint before the long synchronous wait starts.
        Application.DoEvents()

        Select Case TipoAttesaInterno
            Case TipoAttesaCambioStatoServizio.ATTENDI_ARRESTA
                ' The status in the label is read before the Refresh inside ArrestaServizio, so it
                ' may be the value the controller already held.
                LabelMessaggio.Text = My.Resources.Attendere_l_arresto_del_servizio & " (" & My.Resources.stato_corrente & ": " & ServizioInterno.Status.ToString & ")"
                Application.DoEvents()
                ValoreRitornoInterno = ArrestaServizio()
            Case TipoAttesaCambioStatoServizio.ATTENDI_AVVIA
                LabelMessaggio.Text = My.Resources.Attendere_l_avvio_del_servizio & " (" & My.Resources.stato_corrente & ": " & ServizioInterno.Status.ToString & ")"
                Application.DoEvents()
                ValoreRitornoInterno = AvviaServizio()
            ' ValoreRitornoInterno keeps its default False, so an unsupported type makes the
            ' caller see a failure.
            Case Else
                MsgBox(My.Resources.Tipo_di_richiesta_non_supportato, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Select

        'chiudo la form
        Me.Close()
    End Sub
    'funzioni private
    ''' <summary>
    ''' Esegue l'arresto del servizio verificandone l'effettivo arresto
    ''' </summary>
    ''' <returns>True se l'operazione è stata completata con successo, False altrimenti</returns>
    ''' <remarks></remarks>
    Function ArrestaServizio() As Boolean
        Dim ContinuaCiclo As Boolean = True
        Dim ScelteUtente As DialogResult
        Dim ErroreArresto As String = ""
        Dim ValoreDaRestituire As Boolean = True
        Dim ErroreOccorso As Boolean = False

        Dim TempoMancante As TimeSpan = TimeSpan.FromSeconds(1)
        Dim TempoPassato As TimeSpan = TimeSpan.Zero
        Dim TempoMassimo As TimeSpan = TimeSpan.FromSeconds(10)

        'mi assicuro che non ci siano errori di visualizzazione e che il servizio sia riletto correttamente
        Application.DoEvents()
        ' ServiceController caches Status, so Refresh is needed to read the live state before
        ' deciding what to do.
        ServizioInterno.Refresh()

        'verifico e itero solo se non è già stato arrestato
        While ContinuaCiclo
            ' If the service is already Stopped, nothing is sent and the result is True.
            If ServizioInterno.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
                'ho il servizio che non è arrestato
                'verifico e eseguo un ciclo solo se non è arrestato e non ci siano esauriti i tentativi previsti di reset e se non è avvenuto un errore
                While (ServizioInterno.Status <> ServiceProcess.ServiceControllerStatus.Stopped) And (TempoPassato < TempoMassimo) And (Not ErroreOccorso) And (Not AnnullatoInterno)
                    'verifico se va arrestato o se va semplicemente atteso l'arresto
                    If (ServizioInterno.Status = ServiceProcess.ServiceControllerStatus.Running) Or (ServizioInterno.Status = ServiceProcess.ServiceControllerStatus.Paused) Then
                        'eseguo un tentativo di arresto del servizio
                        Try
                            'lancio l'arresto non aspetto per gestire il timeout
                            ServizioInterno.Stop()
                        Catch ex As Exception
                            ' A single exception from Stop ends the whole operation. The user gets
                            ' an error message and is not offered a retry.
                            ErroreOccorso = True
                            ErroreArresto = ex.Message
                        End Try
                    End If
                    'aspetto che il servizio si arresti
                    If ErroreOccorso = False Then
                        'aspetto un attimo prima di continuare il ciclo
                        Try
                            ' This waits at most one second. A timeout or any other exception from
                            ' WaitForStatus is ignored, so the loop simply checks the status
                            ' again.
                            ServizioInterno.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped, TempoMancante)
                        Catch ex As Exception
                            'ignoro eventuali errori
                        End Try
                        ' Each pass counts one full second, whatever time Stop, Refresh and
                        ' DoEvents actually take. Ten passes of one second reach TempoMassimo, so
                        ' each attempt lasts about 10 s before the user is asked.
                        TempoPassato = TempoPassato + TempoMancante
                        'rileggo il valore
                        Application.DoEvents()
                        ' Refresh before the loop condition reads Status again; without it the
                        ' cached state would never change.
                        ServizioInterno.Refresh()
                    End If

                End While

                'lo stato finale del servizio è arrestato o meno
                If AnnullatoInterno AndAlso ServizioInterno.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
                    'l'utente ha interrotto l'attesa
                    ValoreDaRestituire = False
                    ContinuaCiclo = False
                ElseIf ErroreOccorso = False Then
                    'non si è verificato un errore durante l'esecuzione
                    If ServizioInterno.Status <> ServiceProcess.ServiceControllerStatus.Stopped Then
                        'lo stato finale non è arrestato
                        'devo capire se ci sono errori o meno e trattarli
                        If Trim(ErroreArresto) = "" Then
                            'non vi sono errori particolari e continuo a riprovare
                            ScelteUtente = MsgBox(My.Resources.Il_servizio_non_è_stato_arrestato_nel_tempo_previsto & ". " & My.Resources.Vuoi_riprovare, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
                        Else
                            'si è verificato un errore durante l'arresto e gli faccio vedere l'errore prima di chiedere se vuole continuare o meno
                            ScelteUtente = MsgBox(My.Resources.Il_servizio_non_è_stato_arrestato_nel_tempo_previsto & ". " & My.Resources.Il_sistema_ha_restituito_l_errore & ": " & ErroreArresto & ". " & My.Resources.Vuoi_riprovare, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
                        End If
                        ' Any answer other than No counts as a retry.
                        If ScelteUtente = MsgBoxResult.No Then
                            'esco
                            ContinuaCiclo = False
                            ValoreDaRestituire = False
                        Else
                            'resetto gli strumenti di conteggio e i loop
                            ContinuaCiclo = True
                            ' Answering Yes gives a fresh 10 s window. ErroreOccorso is still
                            ' False at this point, so the inner loop runs again.
                            TempoPassato = TimeSpan.Zero
                        End If
                    Else
                        'l'arresto è avvenuto correttamente e quindi ok
                        ValoreDaRestituire = True
                        ContinuaCiclo = False
                    End If
                Else
                    'ho ricevuto una eccezione durante l'arresto e quindi mostro l'errore e esco
                    MsgBox(My.Resources.Errori_durante_la_fase_di_arresto_del_servizio & ". " & My.Resources.Il_sistema_ha_restituito_l_errore & ": " & ErroreArresto, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
                    ValoreDaRestituire = False
                    ContinuaCiclo = False
                End If
            Else
                'il servizio è già arrestato e non devo fare nulla
                ValoreDaRestituire = True
                ContinuaCiclo = False
            End If
        End While


        'restituisco il valore
        Return ValoreDaRestituire
    End Function
    ''' <summary>
    ''' Esegue l'avvio del servizio verificandone l'effettivo avvio
    ''' </summary>
    ''' <returns>True se l'operazione è stata completata con successo, False altrimenti</returns>
    ''' <remarks></remarks>
    Function AvviaServizio() As Boolean
        Dim ContinuaCiclo As Boolean = True
        Dim ScelteUtente As DialogResult
        Dim ErroreAvvio As String = ""
        Dim ValoreDaRestituire As Boolean = True
        Dim ErroreOccorso As Boolean = False

        Dim TempoMancante As TimeSpan = TimeSpan.FromSeconds(1)
        Dim TempoPassato As TimeSpan = TimeSpan.Zero
        Dim TempoMassimo As TimeSpan = TimeSpan.FromSeconds(10)

        'mi assicuro che non ci siano errori di visualizzazione e che il servizio sia riletto correttamente
        Application.DoEvents()
        ServizioInterno.Refresh()


        'verifico e itero solo se non è già stato avviato
        While ContinuaCiclo
            ' If the service is already Running, nothing is sent and the result is True.
            If ServizioInterno.Status <> ServiceProcess.ServiceControllerStatus.Running Then
                'se il servizio è in uno stato intermedio
                'verifico e eseguo un ciclo solo se non è avviato e non ci siano esauriti i tentativi previsti di reset e se non è avvenuto un errore
                While (ServizioInterno.Status <> ServiceProcess.ServiceControllerStatus.Running) And (TempoPassato < TempoMassimo) And (Not ErroreOccorso) And (Not AnnullatoInterno)
                    'verifico se va avviato o se va semplicemente atteso l'avvio
                    If ServizioInterno.Status = ServiceProcess.ServiceControllerStatus.Stopped Or ServizioInterno.Status = ServiceProcess.ServiceControllerStatus.Paused Then
                        'eseguo un tentativo di avvio del servizio
                        Try
                            'lancio l'avvio non aspetto per gestire il timeout
                            If ServizioInterno.Status = ServiceProcess.ServiceControllerStatus.Paused Then ServizioInterno.Continue() Else ServizioInterno.Start()
                        Catch ex As Exception
                            ' An exception from Start ends the operation with an error message and
                            ' no retry.
                            ErroreOccorso = True
                            ErroreAvvio = ex.Message
                        End Try
                    End If
                    'aspetto che il servizio parta
                    If ErroreOccorso = False Then
                        'aspetto un attimo prima di continuare il ciclo
                        Try
                            ' Same one-second wait as for stopping. Timeouts are ignored and the
                            ' status is read again below.
                            ServizioInterno.WaitForStatus(ServiceProcess.ServiceControllerStatus.Running, TempoMancante)
                        Catch ex As Exception
                            'ignoro eventuali errori
                        End Try

                        ' Each pass counts one second, so ten passes use up the 10 s budget.
                        TempoPassato = TempoPassato + TempoMancante
                        'rileggo il valore
                        Application.DoEvents()
                        ServizioInterno.Refresh()
                    End If

                End While

                'lo stato finale del servizio è avviato o meno
                If AnnullatoInterno AndAlso ServizioInterno.Status <> ServiceProcess.ServiceControllerStatus.Running Then
                    'l'utente ha interrotto l'attesa
                    ValoreDaRestituire = False
                    ContinuaCiclo = False
                ElseIf ErroreOccorso = False Then
                    'non si è verificato un errore durante l'esecuzione
                    If ServizioInterno.Status <> ServiceProcess.ServiceControllerStatus.Running Then
                        'lo stato finale non è avviato
                        'devo capire se ci sono errori o meno e trattarli
                        If Trim(ErroreAvvio) = "" Then
                            'non vi sono errori particolari e continuo a riprovare
                            ScelteUtente = MsgBox(My.Resources.Il_servizio_non_è_stato_avviato_nel_tempo_previsto & ". " & My.Resources.Vuoi_riprovare, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
                        Else
                            'si è verificato un errore durante l'avvio e gli faccio vedere l'errore prima di chiedere se vuole continuare a riprovare o meno
                            ScelteUtente = MsgBox(My.Resources.Il_servizio_non_è_stato_avviato_nel_tempo_previsto & ". " & My.Resources.Il_sistema_ha_restituito_l_errore & ": " & ErroreAvvio & ". " & My.Resources.Vuoi_riprovare, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
                        End If
                        ' Any answer other than No counts as a retry.
                        If ScelteUtente = MsgBoxResult.No Then
                            'esco
                            ContinuaCiclo = False
                            ValoreDaRestituire = False
                        Else
                            'resetto gli strumenti di conteggio e i loop
                            ContinuaCiclo = True
                            ' Answering Yes resets only the elapsed time, giving another 10 s
                            ' attempt.
                            TempoPassato = TimeSpan.Zero
                        End If

                    Else
                        'l'avvio è avvenuto correttamente e quindi ok
                        ValoreDaRestituire = True
                        ContinuaCiclo = False
                    End If
                Else
                    'ho ricevuto una eccezione durante l'avvio e quindi mostro l'errore e esco
                    MsgBox(My.Resources.Errori_durante_la_fase_di_avvio_del_servizio & ". " & My.Resources.Il_sistema_ha_restituito_l_errore & ": " & ErroreAvvio, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
                    ValoreDaRestituire = False
                    ContinuaCiclo = False
                End If
            Else
                'il servizio è già avviato e non devo fare nulla
                ValoreDaRestituire = True
                ContinuaCiclo = False
            End If
        End While

        'restituisco il valore
        Return ValoreDaRestituire
    End Function

    'gestori di eventi
    Private Sub FormAttesaCambioStatoServizio_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'traduco
        GlobalizzaControlli()
        ' BringToFront works together with TopMost to keep the wait visible above the calling
        ' window.
        Me.BringToFront()
        'correggo anomalie di formattazione
        LabelMessaggio.BackColor = System.Drawing.Color.Transparent
    End Sub
    'funzioni pubbliche
    Public Sub GlobalizzaControlli()
        ' The button text comes from resources at runtime and overrides the text set in the
        ' designer.
        ButtonChiudi.Text = My.Resources.Chiudi
    End Sub
    ''' <summary>
    ''' Clicks reach this handler only while DoEvents is pumping messages inside the wait loops.
    ''' </summary>
    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        'interrompo l'attesa, la form viene chiusa da EseguiAttesa
        AnnullatoInterno = True
    End Sub
End Class
