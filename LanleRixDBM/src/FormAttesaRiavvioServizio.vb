' Shows a modal wait dialog until a Windows service reaches the stopped or running state, and
' reports whether it got there. ShowDialogConDati stores the controller and the action, sets the
' title and blocks on ShowDialog. The Load handler starts a timer whose ticks refresh the service
' status and close the form with True once the awaited state appears.
Imports System.Threading.Thread
Imports System.ServiceProcess
Imports System.Windows.Forms

Public Class FormAttesaRiavvioServizio

    Private ServizioInterno As ServiceController
    ''' <summary>
    ''' Stays False unless a tick observes the awaited status, so cancelling or closing the window
    ''' returns False.
    ''' </summary>
    Private ValoreRitorno As Boolean = False
    Private StatoServizioDaAttendere As TipoAzioneServizio
    ''' <summary>
    ''' Set before the form loads, so GlobalizzaControlli keeps the action-specific title instead of
    ''' the generic restart one.
    ''' </summary>
    Private TitoloImpostato As Boolean = False


    Public Function ShowDialogConDati(ByVal NomeServizio As String, ByVal TipoAzione As TipoAzioneServizio, ByRef Servizio As ServiceController) As Boolean

        ServizioInterno = Servizio
        Me.StatoServizioDaAttendere = TipoAzione

        Select Case TipoAzione
            Case TipoAzioneServizio.ARRESTA
                Me.Text = My.Resources.Resources.Attendere_l_arresto_del_servizio + " " + NomeServizio + " ..."
                TitoloImpostato = True
            Case TipoAzioneServizio.AVVIA
                Me.Text = My.Resources.Resources.Attendere_l_avvio_del_servizio + " " + NomeServizio + " ..."
                TitoloImpostato = True
        End Select

        Me.ShowDialog()

        Return ValoreRitorno

    End Function

    Private Sub FormAttesaRiavvioServizio_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        Me.ProgressBarAttesaAvvio.Maximum = 100
        TimerAttesa.Start()

    End Sub

    Public Sub GlobalizzaControlli()

        If Not TitoloImpostato Then
            Me.Text = My.Resources.Resources.Attendere_il_riavvio_del_servizio + " ..."
        End If
        Me.ButtonAnnulla.Text = My.Resources.Resources.Annulla

    End Sub

    Private Sub TimerAttesa_Tick(ByVal sender As System.Object, ByVal e As EventArgs) Handles TimerAttesa.Tick

        ' The bar counts from 0 to 100, one step per tick, then wraps to 0 as animation only; it
        ' does not measure real progress.
        If Me.ProgressBarAttesaAvvio.Value < Me.ProgressBarAttesaAvvio.Maximum Then
            Me.ProgressBarAttesaAvvio.Value = Me.ProgressBarAttesaAvvio.Value + 1
        Else
            Me.ProgressBarAttesaAvvio.Value = 0
        End If

        ' With no controller, the dialog just animates until it is cancelled.
        If ServizioInterno IsNot Nothing Then

            ' ServiceController caches Status, so without Refresh the change would never be seen.
            ServizioInterno.Refresh()

            Select Case Me.StatoServizioDaAttendere
                Case TipoAzioneServizio.ARRESTA
                    If ServizioInterno.Status = ServiceControllerStatus.Stopped Then
                        ValoreRitorno = True
                        Me.Close()
                    End If
                    Exit Sub

                Case TipoAzioneServizio.AVVIA
                    If ServizioInterno.Status = ServiceControllerStatus.Running Then
                        ValoreRitorno = True
                        Me.Close()
                    End If
            End Select

        End If

    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ButtonAnnulla.Click

        Me.Close()

    End Sub

End Class
