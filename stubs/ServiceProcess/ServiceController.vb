' Stand-in for System.ServiceProcess.ServiceController and ServiceControllerStatus, the client of the
' Windows service manager, which Mono lacks (its ServiceController throws NotImplementedException).
' 004 FormGestioneConnettoriLegacy, 005 FormWizardConfigurazione, 006's database wizards, 007's connector
' windows and 012's Asset read, start, stop, pause and continue the connectors' and SQL Server's services.
' It has only the members those callers use. A service is known when the service manager's record of it,
' the key HKLM\SYSTEM\CurrentControlSet\Services\<name> that its installer leaves, exists on this
' computer: an automatic one (Start 2 or lower) is first Running, any other first Stopped. From then on
' its state is kept here, for the whole process, and changes only as Start, Stop, Pause and Continue ask.
' A service that is not known, or one on another computer, throws InvalidOperationException.

''' <summary>The states of a service, with the service manager's values (Nothing, 0, is none of them).</summary>
Public Enum ServiceControllerStatus
    Stopped = 1
    StartPending = 2
    StopPending = 3
    Running = 4
    ContinuePending = 5
    PausePending = 6
    Paused = 7
End Enum

''' <summary>A service on a computer, by name.</summary>
Public Class ServiceController
    Inherits System.ComponentModel.Component

    Private Const CHIAVE_SERVIZI As String = "SYSTEM\CurrentControlSet\Services\"

    ''' <summary>The state of each service seen by this process, by upper-case name.</summary>
    Private Shared ReadOnly Stati As New Dictionary(Of String, ServiceControllerStatus)

    Public Property ServiceName As String = ""
    Public Property MachineName As String = "."

    Public Sub New()
    End Sub

    Public Sub New(ByVal Name As String)
        ServiceName = Name
    End Sub

    Public Sub New(ByVal Name As String, ByVal Machine As String)
        ServiceName = Name
        MachineName = Machine
    End Sub

    Public ReadOnly Property Status As ServiceControllerStatus
        Get
            SyncLock Stati
                Return StatoCorrente()
            End SyncLock
        End Get
    End Property

    ''' <summary>Only a started service takes a stop.</summary>
    Public ReadOnly Property CanStop As Boolean
        Get
            Return Status <> ServiceControllerStatus.Stopped
        End Get
    End Property

    ''' <summary>Status is read from the kept state on each call, so there is nothing to reload.</summary>
    Public Sub Refresh()
    End Sub

    Public Sub Start()
        CambiaStato(ServiceControllerStatus.Stopped, ServiceControllerStatus.Running, "start")
    End Sub

    Public Sub [Stop]()
        SyncLock Stati
            If StatoCorrente() = ServiceControllerStatus.Stopped Then Throw New InvalidOperationException("Cannot stop " & ServiceName & " service on computer '" & MachineName & "': the service has not been started.")
            Stati(ServiceName.ToUpperInvariant()) = ServiceControllerStatus.Stopped
        End SyncLock
    End Sub

    Public Sub Pause()
        CambiaStato(ServiceControllerStatus.Running, ServiceControllerStatus.Paused, "pause")
    End Sub

    Public Sub [Continue]()
        CambiaStato(ServiceControllerStatus.Paused, ServiceControllerStatus.Running, "resume")
    End Sub

    Public Sub WaitForStatus(ByVal DesiredStatus As ServiceControllerStatus)
        WaitForStatus(DesiredStatus, TimeSpan.MaxValue)
    End Sub

    ''' <summary>Polls the state until it is DesiredStatus; past the timeout it throws TimeoutException.</summary>
    Public Sub WaitForStatus(ByVal DesiredStatus As ServiceControllerStatus, ByVal Timeout As TimeSpan)
        Dim Inizio = Date.UtcNow
        While Status <> DesiredStatus
            If Date.UtcNow - Inizio >= Timeout Then Throw New TimeoutException("Time out has expired and the operation has not been completed.")
            Threading.Thread.Sleep(100)
        End While
    End Sub

    ''' <summary>Moves a service from Da to A; from any other state the action is refused.</summary>
    Private Sub CambiaStato(ByVal Da As ServiceControllerStatus, ByVal A As ServiceControllerStatus, ByVal Azione As String)
        SyncLock Stati
            If StatoCorrente() <> Da Then Throw New InvalidOperationException("Cannot " & Azione & " " & ServiceName & " service on computer '" & MachineName & "': the service is " & StatoCorrente().ToString & ".")
            Stati(ServiceName.ToUpperInvariant()) = A
        End SyncLock
    End Sub

    ''' <summary>The kept state of a known service on this computer (called under SyncLock Stati).</summary>
    Private Function StatoCorrente() As ServiceControllerStatus
        Dim Locale = MachineName = "." OrElse String.Equals(MachineName, Environment.MachineName, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(MachineName, "localhost", StringComparison.OrdinalIgnoreCase)
        If Not Locale Then Throw New InvalidOperationException("Cannot open Service Control Manager on computer '" & MachineName & "'.")
        Dim Nome = If(ServiceName, "").ToUpperInvariant()
        Using Chiave = If(Nome = "", Nothing, Microsoft.Win32.Registry.LocalMachine.OpenSubKey(CHIAVE_SERVIZI & ServiceName))
            If Chiave Is Nothing Then
                ' A service removed from the record starts afresh when it is recorded again.
                Stati.Remove(Nome)
                Throw New InvalidOperationException("Service " & ServiceName & " was not found on computer '" & MachineName & "'.")
            End If
            If Not Stati.ContainsKey(Nome) Then Stati(Nome) = If(CInt(Chiave.GetValue("Start", 3)) <= 2, ServiceControllerStatus.Running, ServiceControllerStatus.Stopped)
        End Using
        Return Stati(Nome)
    End Function

End Class
