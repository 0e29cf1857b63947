' Stand-in for System.ServiceProcess.ServiceBase, the base of a Windows service, which the connectors'
' loggers inherit (013 LogEventi, 015 LanleRixEventLog, 016 LogEventi); it comes from this stand-in
' because the projects that use those classes take ServiceController from here as well. It has only the
' members they use: ServiceName, AutoLog and the EventLog they write to (the Application log, under the
' service's name until they set their own source).

Public Class ServiceBase
    Inherits System.ComponentModel.Component

    Private EventLogInterno As System.Diagnostics.EventLog

    Public Property ServiceName As String = ""
    Public Property AutoLog As Boolean = True

    Public ReadOnly Property EventLog As System.Diagnostics.EventLog
        Get
            If EventLogInterno Is Nothing Then EventLogInterno = New System.Diagnostics.EventLog("Application", ".", ServiceName)
            Return EventLogInterno
        End Get
    End Property

End Class
