Option Strict On
Option Explicit On

Imports System.ServiceProcess

Public Class FormAttesaCambioStatoServizio

    ''' <summary>
    ''' Stays False when the request type is unsupported, so the caller sees failure.
    ''' </summary>
    Private ValoreRitornoInterno As Boolean = False
    Private TipoAttesaInterno As TipoAttesaCambioStatoServizio
    Private ServizioInterno As ServiceProcess.ServiceController
    Private AnnullatoInterno As Boolean = False


    ''' <summary>
    ''' Show, not ShowDialog: the window stays modeless and the wait runs on this thread. The result
    ''' is ready only when the form has already closed.
    ''' </summary>
    Public Function ShowDialogConDati(ByRef Servizio As ServiceProcess.ServiceController, ByVal TipoAttesa As TipoAttesaCambioStatoServizio) As Boolean
        TipoAttesaInterno = TipoAttesa
        ServizioInterno = Servizio
        Me.Show()
        EseguiAttesa()
        ShowDialogConDati = ValoreRitornoInterno
    End Function

    Public Sub EseguiAttesa()
        ' The wait blocks the UI thread, so pending messages are pumped first to let the window
        ' paint before the label text is set.
        System.Windows.Forms.Application.DoEvents()
        Select Case TipoAttesaInterno
            Case TipoAttesaCambioStatoServizio.ATTENDI_ARRESTA
                ' The status in the message is read once here and is not refreshed while waiting.
                LabelMessaggio.Text = My.Resources.Attendere_l_arresto_del_servizio & _
                    " (" & My.Resources.stato_corrente & ": " & ServizioInterno.Status.ToString & ")"
                System.Windows.Forms.Application.DoEvents()
                ValoreRitornoInterno = ArrestaServizio()
            Case TipoAttesaCambioStatoServizio.ATTENDI_AVVIA
                LabelMessaggio.Text = My.Resources.Attendere_l_avvio_del_servizio & _
                    " (" & My.Resources.stato_corrente & ": " & ServizioInterno.Status.ToString & ")"
                System.Windows.Forms.Application.DoEvents()
                ValoreRitornoInterno = AvviaServizio()
            Case Else
                MsgBox(My.Resources.Tipo_di_richiesta_non_supportato, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Select
        ' Runs for every request type, so the window never stays open after the wait.
        Me.Close()
    End Sub

    Public Function ArrestaServizio() As Boolean
        'Attendiamo che il servizio venga arrestato per al massimo 10 secondi (verifiche da 1 secondo ciascuna)
        'Se il servizio non risponde entro questo lasso di tempo si chiede all'utente se intende continuare
        Dim ElaboraServizio As Boolean = True
        Dim RisultatoDialog As System.Windows.Forms.DialogResult
        Dim MessaggioErrore As String = ""
        Dim ProcessoRiuscito As Boolean = True
        Dim ErroreOccorso As Boolean = False
        Dim TempoSemiPausa As TimeSpan
        Dim TempoTrascorso As TimeSpan
        Dim TempoMassimo As TimeSpan

        TempoSemiPausa = TimeSpan.FromSeconds(1)
        TempoTrascorso = TimeSpan.Zero
        ' Upper bound of one waiting round before the user is asked whether to go on.
        TempoMassimo = TimeSpan.FromSeconds(10)
        System.Windows.Forms.Application.DoEvents()
        ' ServiceController caches Status until Refresh, so the state must be reloaded before the
        ' first comparison.
        ServizioInterno.Refresh()
        While ElaboraServizio
            'continuiamo l'attesa fino a quando il servizio non viene arrestato
            If ServizioInterno.Status <> ServiceControllerStatus.Stopped Then
                'qui il servizio non è arrestato e non è chiaro come si comporterà
                While (ServizioInterno.Status <> ServiceControllerStatus.Stopped And (TempoTrascorso < TempoMassimo) And ErroreOccorso = False And Not AnnullatoInterno)
                    'se il servizio ha stato running o paused proviamo a fermarlo
                    If ServizioInterno.Status = ServiceControllerStatus.Running Or _
                        ServizioInterno.Status = ServiceControllerStatus.Paused Then
                        Try
                            ' Stop is sent only from Running or Paused. Pending states are just
                            ' waited on. It is sent again on every round that still finds one of
                            ' those two states.
                            ServizioInterno.Stop()
                        Catch ex As Exception
                            ErroreOccorso = True
                            MessaggioErrore = ex.Message
                        End Try
                    End If
                    'attendiamo un secondo
                    If ErroreOccorso = False Then
                        Try
                            ' WaitForStatus throws a TimeoutException when the service misses the
                            ' target state within the timeout. It is swallowed here so that a slow
                            ' service only costs one round of the loop, and the status is checked
                            ' again below.
                            ServizioInterno.WaitForStatus(ServiceControllerStatus.Stopped, TempoSemiPausa)
                        Catch ex As Exception
                        End Try
                        ' Elapsed time grows by a fixed one second per round, whatever the wait
                        ' really took. Ten rounds use up the ten second window.
                        TempoTrascorso = TempoTrascorso.Add(TempoSemiPausa)
                        System.Windows.Forms.Application.DoEvents()
                        ' Refresh so the loop condition sees the state reached during the wait,
                        ' not the cached one.
                        ServizioInterno.Refresh()
                    End If
                End While
                'se non è stato segnalato un errore durante l'attesa verifichiamo lo stato e richiediamo
                'all'utente se vuole o meno continuare 
                If AnnullatoInterno AndAlso ServizioInterno.Status <> ServiceControllerStatus.Stopped Then
                    'l'utente ha interrotto l'attesa
                    ProcessoRiuscito = False
                    ElaboraServizio = False
                ElseIf ErroreOccorso = False Then
                    If ServizioInterno.Status = ServiceControllerStatus.Stopped Then
                        ProcessoRiuscito = True
                        ElaboraServizio = False
                    Else
                        'se lo stato non è ancora arrestato chiediamo se continuare ad attendere
                        If Trim(MessaggioErrore) = "" Then
                            RisultatoDialog = CType(MsgBox(My.Resources.Il_servizio_non_è_stato_arrestato_nel_tempo_previsto & " " & _
                                My.Resources.Vuoi_riprovare, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione), System.Windows.Forms.DialogResult)
                        Else
                            RisultatoDialog = CType(MsgBox(My.Resources.Il_servizio_non_è_stato_arrestato_nel_tempo_previsto_fornendo_il_messaggio_di_errore & _
                                ": " & MessaggioErrore & ". " & My.Resources.Vuoi_riprovare, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
                                My.Resources.Attenzione), System.Windows.Forms.DialogResult)
                        End If
                        If RisultatoDialog = Windows.Forms.DialogResult.No Then
                            'usciamo senza successo
                            ElaboraServizio = False
                            ProcessoRiuscito = False
                        Else
                            'proseguiamo perchè l'utente vuole insistere
                            ElaboraServizio = True
                            ' A reply other than No starts a fresh ten second window without
                            ' prompting again sooner.
                            TempoTrascorso = TimeSpan.Zero
                        End If
                    End If
                Else
                    'qui si è verificato un errore (probabilmente non si ha il diritto di arrestare il servizio)
                    MsgBox(My.Resources.Errori_durante_la_fase_di_arresto_del_servizio_Il_sistema_ha_risposto_con_il_messaggio & _
                        ": " & MessaggioErrore, MsgBoxStyle.Critical)
                    ' A failed Stop call ends the wait at once, with no offer to retry.
                    ProcessoRiuscito = False
                    ElaboraServizio = False
                End If
            Else
                'ottimo il servizio è già arrestato
                ProcessoRiuscito = True
                ElaboraServizio = False
            End If
        End While
        ' True also when the service was already stopped on entry.
        ArrestaServizio = ProcessoRiuscito

    End Function
    Public Function AvviaServizio() As Boolean
        'Attendiamo che il servizio venga avviato per al massimo 10 secondi (verifiche da 1 secondo ciascuna)
        'Se il servizio non risponde entro questo lasso di tempo si chiede all'utente se intende continuare
        Dim ElaboraServizio As Boolean = True
        Dim RisultatoDialog As System.Windows.Forms.DialogResult
        Dim MessaggioErrore As String = ""
        Dim ProcessoRiuscito As Boolean = True
        Dim ErroreOccorso As Boolean = False
        Dim TempoSemiPausa As TimeSpan
        Dim TempoTrascorso As TimeSpan
        Dim TempoMassimo As TimeSpan
        TempoSemiPausa = TimeSpan.FromSeconds(1)
        TempoTrascorso = TimeSpan.Zero
        ' Upper bound of one waiting round before the user is asked whether to go on.
        TempoMassimo = TimeSpan.FromSeconds(10)
        System.Windows.Forms.Application.DoEvents()
        ServizioInterno.Refresh()
        While ElaboraServizio
            'continuiamo l'attesa fino a quando il servizio non viene avviato
            If ServizioInterno.Status <> ServiceControllerStatus.Running Then
                'qui il servizio non è in esecuzione e non è chiaro come si comporterà
                While (ServizioInterno.Status <> ServiceControllerStatus.Running And (TempoTrascorso < TempoMassimo) And ErroreOccorso = False And Not AnnullatoInterno)
                    'se il servizio ha stato stopped proviamo ad avviarlo
                    If ServizioInterno.Status = ServiceControllerStatus.Stopped Or _
                        ServizioInterno.Status = ServiceControllerStatus.Paused Then
                        Try
                            ' Start is sent from Stopped and Continue from Paused. A pending
                            ' service gets no command and is only waited on.
                            If ServizioInterno.Status = ServiceControllerStatus.Stopped Then
                                ServizioInterno.Start()
                            Else
                                ServizioInterno.Continue()
                            End If
                        Catch ex As Exception
                            ErroreOccorso = True
                            MessaggioErrore = ex.Message
                        End Try
                    End If
                    'attendiamo un secondo
                    If ErroreOccorso = False Then
                        Try
                            ' WaitForStatus throws a TimeoutException when the timeout passes
                            ' first. Swallowing it lets the loop count the second and check again.
                            ServizioInterno.WaitForStatus(ServiceControllerStatus.Running, TempoSemiPausa)
                        Catch ex As Exception
                        End Try
                        TempoTrascorso = TempoTrascorso.Add(TempoSemiPausa)
                        System.Windows.Forms.Application.DoEvents()
                        ServizioInterno.Refresh()
                    End If
                End While
                'se non è stato segnalato un errore durante l'attesa verifichiamo lo stato e richiediamo
                'all'utente se vuole o meno continuare 
                If AnnullatoInterno AndAlso ServizioInterno.Status <> ServiceControllerStatus.Running Then
                    'l'utente ha interrotto l'attesa
                    ProcessoRiuscito = False
                    ElaboraServizio = False
                ElseIf ErroreOccorso = False Then
                    If ServizioInterno.Status = ServiceControllerStatus.Running Then
                        ProcessoRiuscito = True
                        ElaboraServizio = False
                    Else
                        'se lo stato non è ancora avviato chiediamo se continuare ad attendere
                        If Trim(MessaggioErrore) = "" Then
                            RisultatoDialog = CType(MsgBox(My.Resources.Il_servizio_non_è_stato_avviato_nel_tempo_previsto & " " & _
                                My.Resources.Vuoi_riprovare, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione), System.Windows.Forms.DialogResult)
                        Else
                            RisultatoDialog = CType(MsgBox(My.Resources.Il_servizio_non_è_stato_avviato_nel_tempo_previsto_fornendo_il_messaggio_di_errore & _
                            ": " & MessaggioErrore & ". " & My.Resources.Vuoi_riprovare, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _
                            My.Resources.Attenzione), System.Windows.Forms.DialogResult)
                        End If

                        If RisultatoDialog = Windows.Forms.DialogResult.No Then
                            'usciamo senza successo
                            ElaboraServizio = False
                            ProcessoRiuscito = False
                        Else
                            'proseguiamo perchè l'utente vuole insistere
                            ElaboraServizio = True
                            ' A reply other than No starts a fresh ten second window.
                            TempoTrascorso = TimeSpan.Zero
                        End If
                    End If
                Else
                    'qui si è verificato un errore (probabilmente non si ha il diritto di avviare il servizio)
                    MsgBox(My.Resources.Errori_durante_la_fase_di_avvio_del_servizio_Il_sistema_ha_risposto_con_il_messaggio & _
                        ": " & MessaggioErrore, MsgBoxStyle.Critical)
                    ' A failed Start call ends the wait at once, with no offer to retry.
                    ProcessoRiuscito = False
                    ElaboraServizio = False
                End If
            Else
                'ottimo il servizio è già avviato
                ProcessoRiuscito = True
                ElaboraServizio = False
            End If
        End While
        ' True also when the service was already running on entry.
        AvviaServizio = ProcessoRiuscito
    End Function
    Private Sub FormAttesaCambioStatoServizio_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        Me.BringToFront()
        ' The designer colour is replaced at run time, so the label shows the form background.
        Me.LabelMessaggio.BackColor = System.Drawing.Color.Transparent
    End Sub

    Public Sub GlobalizzaControlli()
        Me.ButtonChiudi.Text = My.Resources.Chiudi
    End Sub

    Private Sub ButtonChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonChiudi.Click
        ' Only asks the wait loops to end; EseguiAttesa then closes the window.
        AnnullatoInterno = True
    End Sub
End Class
