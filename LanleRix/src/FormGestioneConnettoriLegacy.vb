' Declares the controls and private state of a Windows Forms window that installs and removes
' several connector packages and a console. The window has a shared WebClient for downloads,
' license accept and reject radio buttons, progress bars and two service controllers. For each
' product the state holds a product code, an installed flag, local and network versions, a network
' location and a file name, plus, depending on the product, a framework version or a pending
' action. Action counters, download flags and process flags are shared by all products. Only the
' constructor, which builds the controls, and Dispose, which releases the component container
' before the base form, contain logic here.
Imports System.IO.File
Imports System.Net
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports Microsoft.Win32

Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FormGestioneConnettoriLegacy
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the designer's nonvisual components; Dispose releases it only when called with
    ''' disposing True.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in this class bind to these controls, and assigning a new
    ''' control to a field moves its handlers to that control.
    ''' </summary>
    Friend WithEvents LabelInstallaBrariDexConnector As System.Windows.Forms.Label
    Friend WithEvents LabelInstallaLanleRixWebConnector As System.Windows.Forms.Label
    Friend WithEvents LabelInstallaLanleRixConnector As System.Windows.Forms.Label
    Friend WithEvents LabelStatoInstallazioneLanleRixConnector As System.Windows.Forms.Label
    Friend WithEvents LabelStatoInstallazioneLanleRixWebConnector As System.Windows.Forms.Label
    Friend WithEvents LabelStatoInstallazioneLanleRixConnectorPerMicrosoftSCCM As System.Windows.Forms.Label
    Friend WithEvents LabelStatoInstallazioneLocale As System.Windows.Forms.Label
    Friend WithEvents ImageComboBoxAzioneRALBETOConnector As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxAzioneWebConnector As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageComboBoxAzioneConnector As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents ImageListCombo As System.Windows.Forms.ImageList
    Friend WithEvents GroupBoxAvvio As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxInstallazione As System.Windows.Forms.GroupBox
    Friend WithEvents LabelAzioneCorrente As System.Windows.Forms.Label
    Friend WithEvents ProgressBarProgressoComplessivo As System.Windows.Forms.ProgressBar
    Friend WithEvents GroupBoxLicenza As System.Windows.Forms.GroupBox
    Friend WithEvents LabelAvvisoLicenza As System.Windows.Forms.Label
    Friend WithEvents RadioButtonLicenzaAccetto As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonLicenzaRifiuto As System.Windows.Forms.RadioButton
    Friend WithEvents RichTextBoxContrattoLicenza As System.Windows.Forms.RichTextBox
    Friend WithEvents ButtonAvanti As System.Windows.Forms.Button
    Friend WithEvents ButtonIndietro As System.Windows.Forms.Button
    Friend WithEvents ButtonChiudi As System.Windows.Forms.Button
    Friend WithEvents LabelProgressoParziale As System.Windows.Forms.Label
    Friend WithEvents ProgressBarScaricamento As System.Windows.Forms.ProgressBar
    Friend WithEvents LabelStatoInstallazioneLanleRixConsole As System.Windows.Forms.Label
    Friend WithEvents LabelInstallaLanleRixConsole As System.Windows.Forms.Label
    Friend WithEvents ServiceControllerBrariDex As System.ServiceProcess.ServiceController
    Friend WithEvents ServiceControllerLanleRixCon As System.ServiceProcess.ServiceController
    Friend WithEvents ButtonConfiguraLanleRixConnector As System.Windows.Forms.Button
    Friend WithEvents ButtonConfiguraLanleRixWebConnector As System.Windows.Forms.Button
    Friend WithEvents ButtonConfiguraLogiXSCCMConnector As System.Windows.Forms.Button
    Friend WithEvents ButtonHelp As System.Windows.Forms.Button
    Friend WithEvents LabelAzioni As System.Windows.Forms.Label
    Friend WithEvents LabelConnettori As System.Windows.Forms.Label
    Friend WithEvents ButtonWebConnectorRapporto As System.Windows.Forms.Button
    Friend WithEvents PanelInstallazione As System.Windows.Forms.Panel
    Friend WithEvents LabelProgressoTotale As System.Windows.Forms.Label
    Friend WithEvents PanelInstallazioneTotale As System.Windows.Forms.Panel
    Friend WithEvents PictureBoxInstallazione As System.Windows.Forms.PictureBox
    Friend WithEvents ButtonPortalConnectorRapporto As System.Windows.Forms.Button
    Friend WithEvents ButtonConfiguraLanleRixPortalConnector As System.Windows.Forms.Button
    Friend WithEvents LabelInstallaLanleRixPortalConnector As System.Windows.Forms.Label
    Friend WithEvents ImageComboBoxAzionePortalConnector As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelStatoInstallazioneLanleRixPortalConnector As System.Windows.Forms.Label

    ''' <summary>
    ''' Chr(34) yields the double-quote character, so concatenating VIRGOLETTE on both sides of a
    ''' value encloses it in quotes.
    ''' </summary>
    Private Const VIRGOLETTE As String = Chr(34)

#Region "Proprietà locali"
    'Istanza web
    Private IstanzaClientWeb_internal As WebClient
    Private SwDownloadCorrenteTerminato_internal As Boolean = False

    'LanleRix Console
    Private PercorsoInstallazioneLanleRixConsole_internal As String = ""
    Private PercorsoLogDiInstallazione_internal As String = ""
    Private ProductCodeLanleRixConsoleInstallato_internal As Guid
    ''' <summary>
    ''' The console's installed flag starts True, while the installed flags of every connector group
    ''' below start False.
    ''' </summary>
    Private SwLanleRixConsoleInstallato_internal As Boolean = True
    Private VersioneLanleRixConsoleLocale_internal As New Version(0, 0, 0)
    Private VersioneLanleRixConsoleInRete_internal As Version = New Version(0, 0, 0)
    ''' <summary>
    ''' The location and file-name fields have no initializer, so they start as Nothing rather than
    ''' "", unlike the paths above; String.IsNullOrEmpty covers both cases.
    ''' </summary>
    Private PosizioneLanleRixConsoleInRete_internal As String
    Private NomeFileLanleRixConsoleInRete_internal As String
    Private VersioneFrameworkLanleRixConsole_internal As Version = New Version(0, 0, 0)

    'LanleRix
    Private TipoAzioneConnector_internal As TipoAzione = TipoAzione.Installa
    Private ProductCodeLanleRixConnectorInstallato_internal As Guid
    Private SwLanleRixConnectorInstallato_internal As Boolean = False
    Private VersioneLanleRixConnectorLocale_internal As New Version(0, 0, 0)
    Private VersioneLanleRixConnectorInRete_internal As New Version(0, 0, 0)
    Private PosizioneLanleRixConnectorInRete_internal As String
    Private NomeFileLanleRixConnectorInRete_internal As String
    Private VersioneFrameworkLanleRixConnector_internal As Version = New Version(0, 0, 0)

    'LanleRix Web Connector
    Private TipoAzioneWebConnector_internal As TipoAzione = TipoAzione.Installa
    Private ProductCodeLanleRixWebConnectorInstallato_internal As Guid
    Private SwLanleRixWebConnectorInstallato_internal As Boolean = False
    Private VersioneLanleRixWebConnectorLocale_internal As New Version(0, 0, 0)
    Private VersioneLanleRixWebConnectorInRete_internal As New Version(0, 0, 0)
    Private PosizioneLanleRixWebConnectorInRete_internal As String
    Private NomeFileLanleRixWebConnectorInRete_internal As String
    ''' <summary>
    ''' Only the Web and Portal groups keep a flag recording that their installation has already
    ''' been carried out.
    ''' </summary>
    Private SwWebConnectorInstallazioneEseguita_internal As Boolean = False
    Private VersioneFrameworkLanleRixWebConnector_internal As Version = New Version(0, 0, 0)

    'LanleRix Portal Connector
    Private TipoAzionePortalConnector_internal As TipoAzione = TipoAzione.Installa
    Private ProductCodeLanleRixPortalConnectorInstallato_internal As Guid
    Private SwLanleRixPortalConnectorInstallato_internal As Boolean = False
    Private VersioneLanleRixPortalConnectorLocale_internal As New Version(0, 0, 0)
    Private VersioneLanleRixPortalConnectorInRete_internal As New Version(0, 0, 0)
    Private PosizioneLanleRixPortalConnectorInRete_internal As String
    Private NomeFileLanleRixPortalConnectorInRete_internal As String
    Private SwPortalConnectorInstallazioneEseguita_internal As Boolean = False
    Private VersioneFrameworkLanleRixPortalConnector_internal As Version = New Version(0, 0, 0)

    'LanleRix RALBETO Connector
    Private TipoAzioneRALBETOConnector_internal As TipoAzione = TipoAzione.Installa
    ''' <summary>
    ''' The RALBETO group has no network version, location, file name or framework version, and its
    ''' product code, flag and version fields use the BrariDex name while its action field uses
    ''' RALBETO.
    ''' </summary>
    Private ProductCodeBrariDexConnectorInstallato_internal As Guid
    Private SwBrariDexConnectorInstallato_internal As Boolean = False
    Private VersioneBrariDexConnectorLocale_internal As New Version(0, 0, 0)
    'LanleRix Connector per Microsoft SCCM
    Private VersioneLogiXSCCMConnectorInRete_internal As New Version(0, 0, 0)
    ''' <summary>
    ''' The SCCM group holds only network-side data and a framework version; it has no product code,
    ''' installed flag, local version or action field.
    ''' </summary>
    Private PosizioneLogiXSCCMConnectorInRete_internal As String
    Private NomeFileLogiXSCCMConnectorInRete_internal As String
    Private VersioneFrameworkLogiXSCCMConnector_internal As Version = New Version(0, 0, 0)

    'Gestione stati connector
    Private SwModificaStatoConnector_internal As Boolean = False
    ''' <summary>
    ''' Along with the connector flag above, there is one change flag for each of the four action
    ''' combos: Connector, Web, Portal and RALBETO.
    ''' </summary>
    Private SwModificaStatoWebConnector_internal As Boolean = False
    Private SwModificaStatoPortalConnector_internal As Boolean = False
    Private SwModificaStatoRALBETOConnector_internal As Boolean = False

    'gestione proprietà di installazione
    Private NumeroAzioniDaCompiere_internal As Int16 = 0
    ''' <summary>
    ''' These are Int16 counters, so each tops out at 32767; the total action count sits beside
    ''' separate installation and uninstallation counts, and all three start at 0.
    ''' </summary>
    Private NumeroInstallazioniDaCompiere_internal As Int16 = 0
    Private NumeroDisinstallazioniDaCompiere_internal As Int16 = 0
    Private PercorsoInstallazionePacchetti_internal As String = ""
    ''' <summary>
    ''' The installation state starts at MOSTRA_AVVIO, the start view, before any step has run.
    ''' </summary>
    Private StatoInstallazione_internal As EnumStatoInstallazione = EnumStatoInstallazione.MOSTRA_AVVIO

    'gestione proprietà di download
    Private PercorsoDirectoryDownloadLocale_internal As String = ""
    ''' <summary>
    ''' Download state starts with Prodotto.Nessuno and an empty file name; the deleted and
    ''' completely-downloaded flags start True, while the correctly-downloaded flag starts False.
    ''' </summary>
    Private PacchettoCorrentementeInDownload_internal As Prodotto = Prodotto.Nessuno
    Private NomeFilePacchettoCorrentementeInDownload_internal As String = ""
    Private SwPacchettoEliminatoCorrettamente_internal As Boolean = True
    Private SwPacchettoScaricatoCorrettamente_internal As Boolean = False
    Private SwPacchettoScaricatoCompletamente_internal As Boolean = True

    'gestione proprietà di controllo del processo
    Private SwProcessoInstallaDisinstallaAvviato_internal As Boolean = False
    ''' <summary>
    ''' All three process-control flags start False, so no close request or running module is
    ''' assumed at start.
    ''' </summary>
    Private SwRichiestaChiusuraForm_internal As Boolean = False
    Private SwProcessoInstallazioneModuloInEsecuzione_internal As Boolean = False

    ''' <summary>
    ''' Unlike the other version fields, this one has no initializer and stays Nothing until
    ''' assigned.
    ''' </summary>
    Private VersioneAssemblyDisponibile_internal As Version

    Private LanleRixKey_internal As LanleRix.Registry.ChiaviRegistro
#End Region

#Region "Costruttori"
    ''' <summary>
    ''' Field initializers run before this body, so every default above is in place when
    ''' InitializeComponent creates the controls.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub
#End Region

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally ensures the base Form is disposed even if releasing the components throws.
        Try
            ' disposing is False on the finalizer path, where managed objects such as the
            ' container must not be touched, so only the base class cleanup runs then.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
