' Partial Windows Forms user control that declares the private state for a connector settings
' panel: SQL server and database details, connector timeouts with their lower bounds, service and
' logging options, a remote object, status flags and the TCP port. It exposes two events,
' ValoriModificati and ValoriSalvati. The constructor builds the designer controls, and Dispose
' releases the designer's components before the base control.
Imports LanleRix.Forms.ProprietàConnettoreLanleRixCon
Imports Microsoft.Win32
Imports System.ServiceProcess
Imports System.Threading
Imports LanleRix.ModuliComuni.Utili
Imports LanleRix.ModuliComuni.Forms.FinestraAvanzamentoTask
Imports LanleRix.ModuliComuni.FunzioniServer
Imports LanleRix.ModuliComuni.FunzioniFiles
Imports LanleRix.ModuliComuni.TextBoxNumerico
Imports LanleRix.DB.Comuni.DBGenerale
Imports LanleRix.DB.CMDB
Imports LanleRixCon.MetodiRemoti
Imports LanleRix.ModuliStampa
Imports LanleRix.ModuliComuni.Forms.FinestraServerError
Imports LanleRix.ModuliComuni.FunzioniValidazioni
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class ProprietàConnettoreLanleRixCon
    Inherits System.Windows.Forms.UserControl

    'Richiesto da Progettazione Windows Form

    Private NomeServerSQL As String
    Private NomeDataBase As String
    ''' <summary>
    ''' Int16 timeouts can hold at most 32767.
    ''' </summary>
    Private ConnectionTimeOut As Int16
    Private VersioneDataBase As System.Version

    Private ConnectionTimeOutConnettore As Int16
    Private AsyncQueryTimeOutConnettore As Int16
    Private SleepThreadTimeOutConnettore As Int16

    ''' <summary>
    ''' Lower bounds are instance fields rather than constants: 30 for the connection timeout, 0 for
    ''' the async query and thread sleep timeouts.
    ''' </summary>
    Private CONNECTION_TIME_OUT_MINIMO As Int16 = 30
    Private ASYNC_QUERY_TIME_OUT_MINIMO As Int16 = 0
    Private SLEEP_THREAD_TIME_OUT_MINIMO As Int16 = 0

    Private NomeServerConnettore As String
    Private NomeServizioNT As String

    Private TipoAggiornamento As TipoAggiornamento
    Private TipoLogging As TipoLogging
    Private GiorniCancellazioneLog As Integer
    Private PercorsoKiXtart As String
    Private SwGeneraScriptPerFloppy As Boolean = False
    Private SwUploadFileDatiXML As Boolean = False
    Private SwCaricaAncheApplicazioniDiSistema As Boolean = False
    ''' <summary>
    ''' In VB, Nothing for a Guid gives Guid.Empty.
    ''' </summary>
    Private SIDOrganizzazioneLimite As Guid = Nothing
    Private SwCreaMacchineNuoveInCarico As Boolean
    Private LimiteMacchineNuoveInCarico As Integer
    Private DominioWorkGroupLimite As String

    Private OggettoRemoto As Metodi
    Private SwServizioInInterrogazione As Boolean = False
    Private SwConsoleOnLine As Boolean = False

    ''' <summary>
    ''' The service state starts as SERVIZIO_IN_ATTESA until code assigns another value.
    ''' </summary>
    Private StatoEsecuzioneServizio As ReturnGestioneEsecuzioneServizio = ReturnGestioneEsecuzioneServizio.SERVIZIO_IN_ATTESA

    Private PortaTCP As Integer
    Private CambiaCheckBox As Boolean = False
    Private CambiaUpDown As Boolean = False
    Private SwFinestraInCaricamento As Boolean = True

    Private VersioneConnettore As System.Version

    Private FormatoDataOraLunga As String

    Public Event ValoriModificati As ValoriModificatiEventHandler
    Public Event ValoriSalvati As ValoriSalvatiEventHandler

    ''' <summary>
    ''' InitializeComponent must run first so that the designer-built child controls exist before
    ''' anything uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The components container is released only on an explicit Dispose and only if the
            ' designer created it. On the finalizer path, disposing is False and managed objects
            ' are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base control is disposed even when components.Dispose
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
