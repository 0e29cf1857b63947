' A WinForms user control that holds the state for a property panel of a service connector. Its
' fields cover SQL server and database details, connector timeouts with their minimums, the
' service and server names, a remote-methods object, TCP port, logging and update settings, and
' status flags. The constructor builds the designer layout, and Dispose releases the designer
' component container before the base control. Two private events report changed and saved values.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class ProprietàConnettoreBrariDex
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base control is always disposed, even if disposing the
        ' components throws.
        Try
            ' Components are released only on explicit disposal (disposing True). The Nothing
            ' check covers a control that never created a component container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione del Controlli.
    'Può essere modificato utilizzando Progettazione Controlli.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LabelStatoServizio As Label
    Friend WithEvents GroupBoxUltimaEsecuzioneProcesso As GroupBox
    Friend WithEvents ServiceControllerBrariDex As System.ServiceProcess.ServiceController
    Friend WithEvents ProgressBarAvanzamentoProcesso As ProgressBar
    Friend WithEvents TabPagePianificazione As TabPage
    Friend WithEvents LabelProgresso As Label
    Friend WithEvents TabControlOpzioni As TabControl
    Friend WithEvents TimerTestConsole As Timer

    Private SwServerRALBETONonRaggiungibile As Boolean = False
    Private NomeServerSQL As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short
    Private VersioneDataBase As Version

    Private ConnectionTimeOutConnettore As Short
    Private AsyncQueryTimeOutConnettore As Short
    Private SleepThreadTimeOutConnettore As Short

    ''' <summary>
    ''' These minimums are ordinary per-instance fields rather than constants. They start at 30, 0
    ''' and 0.
    ''' </summary>
    Private CONNECTION_TIME_OUT_MINIMO As Short = 30
    Private ASYNC_QUERY_TIME_OUT_MINIMO As Short = 0
    Private SLEEP_THREAD_TIME_OUT_MINIMO As Short = 0

    Private NomeServerConnettore As String
    Private NomeServizioNT As String

    Private TipoAggiornamento As BrariDex.MetodiRemoti.TipoAggiornamento
    Private TipoLogging As BrariDex.MetodiRemoti.TipoLogging
    Private GiorniCancellazioneLog As Integer

    Private SIDOrganizzazioneLimite As New Guid
    Private SwCreaMacchineNuoveInCarico As Boolean
    Private LimiteMacchineNuoveInCarico As Integer
    Private DominioWorkGroupLimite As String

    Private OggettoRemoto As BrariDex.MetodiRemoti.Metodi

    Private SwServizioInInterrogazione As Boolean = False
    Private SwConsoleOnLine As Boolean = False
    ''' <summary>
    ''' The service execution state starts as SERVIZIO_IN_ATTESA until another value is assigned.
    ''' </summary>
    Private StatoEsecuzioneServizio As BrariDex.MetodiRemoti.ReturnGestioneEsecuzioneServizio = BrariDex.MetodiRemoti.ReturnGestioneEsecuzioneServizio.SERVIZIO_IN_ATTESA

    Private PortaTCP As Integer

    Private CambiaCheckBox As Boolean = False
    Private CambiaUpDown As Boolean = False

    Private SwFinestraInCaricamento As Boolean = True

    Private VersioneConnettore As Version
    Private FormatoDataOraLunga As String

    ''' <summary>
    ''' Because these events are Private, only code inside this class can raise them or attach
    ''' handlers with AddHandler.
    ''' </summary>
    Private Event ValoriModificati As ValoriModificatiEventHandler
    Private Event ValoriSalvati As ValoriSalvatiEventHandler

    ''' <summary>
    ''' InitializeComponent must run before the control's child controls are used.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
