' Partial Windows Forms user control that declares the child controls and private state of a
' connector settings panel, together with its disposal logic and constructor. The controls are
' exposed as Friend WithEvents fields so handlers can bind to them with Handles clauses. The
' private fields hold connection details, a TCP port, a date format, loading flags and a remote
' connector reference, each starting from a default value. Four public events let a hosting form
' react to changes reported by the panel.
Imports DormeNix.RemoteMethods
Imports BrariDex.MetodiRemoti

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ProprietàConnettoreLanleRixOpen
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base Dispose still runs if releasing the component container
        ' throws.
        Try
            ' Managed components are released only on explicit disposal, and components stays
            ' Nothing when nothing was added to the container, so both checks are needed.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LabelLimiteCaricoEIngresso As System.Windows.Forms.Label
    Friend WithEvents UpDownLimiteOggettiCaricoEIngresso As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelDescrizionePortaTCP As System.Windows.Forms.Label
    Friend WithEvents LabelPortaTCP As System.Windows.Forms.Label
    Friend WithEvents LabelDescrizioneMessaggioDiErrore As System.Windows.Forms.Label
    Friend WithEvents TextBoxMessaggioDiErrore As TextBox
    Friend WithEvents TabPageTasks As TabPage
    Friend WithEvents ListaTicketConnettoreOpen As ListaTaskConnettoreOpenEsterna

    Friend WithEvents LabelDescrizioneChiaveUnivocaOggetti As Label
    Friend WithEvents ComboBoxChiaveUnivocaOggetti As ComboBox
    Friend WithEvents LabelDescrizioneChiaveUnivocaPostazioni As Label
    Friend WithEvents ComboBoxChiaveUnivocaPostazioni As ComboBox
    Friend WithEvents LabelDurataVitaOggettiInApprovazione As Label
    Friend WithEvents UpDownMinutiCancellazioneListaDiApprovazione As NumericUpDown

#Region "Property ProprietàConnettoreLanleRixOpen"

#Region "Costanti"

    ''' <summary>
    ''' Fixed display name used as the generic connector label.
    ''' </summary>
    Private Const NOME_CONNETTORE_GENERICO As String = "LanleRix Open Connector"

#End Region

#Region "Dichiarazione variabili private"
    Private NumeroDiTicketDelConnettore_internal As Integer = 0

    Private SwDatiInizialiMaiCaricati_internal As Boolean = True
    Private GUIDConnettore_internal As Guid
    Private NomeServerLanleRix_internal As String = ""
    Private NomeDatabaseLanleRix_internal As String = ""
    ''' <summary>
    ''' Int16 limits the stored timeout to at most 32767.
    ''' </summary>
    Private ConnectionTimeOut_internal As Int16 = 0
    Private VersioneDatabase_internal As Version
    Private NomeServerConnettore_internal As String = ""

    Private NomeServizioNT_internal As String = ""
    Private PortaTCP_internal As Integer = 0
    Private FormatoDataOraLunga_internal As String = ""

    Private SwFinestraInCaricamento As Boolean = False
    Private SwUnRadioButtonÈStatoModificato As Boolean = False

    Private ConnettoreRemoto_internal As ConnectorMethods

    Private SwServizioInInterrogazione_internal As Boolean = False
    Private SwConsoleOnLine_internal As Boolean = False
    ''' <summary>
    ''' The service state starts as SERVIZIO_IN_ATTESA until something assigns it.
    ''' </summary>
    Private StatoEsecuzioneServizio_internal As ReturnGestioneEsecuzioneServizio = ReturnGestioneEsecuzioneServizio.SERVIZIO_IN_ATTESA
#End Region

#Region "Eventi"

    ''' <summary>
    ''' Hosts subscribe to these events; each uses its own delegate type, so handler signatures must
    ''' match that delegate.
    ''' </summary>
    Public Event ValoriModificatiSenzaRiavvio As ValoriModificatiSenzaRiavvioEventHandler
    Public Event ValoriModificatiConRiavvioNecessario As ValoriModificatiConRiavvioNecessarioEventHandler
    Public Event ValoriSalvati As ValoriSalvatiEventHandler
    Public Event ErroreServizio As ErroreServizioEventHandler

#End Region

#End Region

    ''' <summary>
    ''' InitializeComponent runs first so any setup added afterwards works on controls that already
    ''' exist.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione componenti.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
    End Sub

End Class
