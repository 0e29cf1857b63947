' Declares the fields and child controls of a Windows Forms user control that edits one
' workstation. Its controls cover cost-centre and workstation-type combos, an SLA tab with
' contract, priority, coverage and support-group choices and response/fix minute labels, a
' documents tab with add/remove buttons, and a loading progress bar. Public fields hold the
' workstation's location SIDs, contact strings, flags and currently selected SIDs. Private
' "Iniziale" fields hold the starting cost-centre and SLA selections beside the current ones. The
' constructor only calls InitializeComponent, so every designer control exists once New returns.
Imports LanleRix.ModuliComuni

Imports System.Data.SqlClient
Imports LanleRix.IconeHardware
Imports LanleRix.Registry
Imports DormeNix.RemoteMethods
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.Colori
Imports LanleRix.Forms.CaricamentoControlli
Imports System.ServiceProcess
Imports System.Drawing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ModificaPostazione302
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure MyBase.Dispose still runs if disposing the component
        ' container throws.
        Try
            ' The container is disposed only on an explicit Dispose call (disposing True) and only
            ' if the designer created it; on the finalizer path managed objects are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Base disposal runs last, after this class's own container has been released.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The child controls are declared WithEvents so that Handles clauses in the class can bind to
    ''' their events.
    ''' </summary>
    Friend WithEvents ImageComboCentriSubCosto As ImageControls.ImageComboBox
    Friend WithEvents ImageComboCentriCosto As ImageControls.ImageComboBox
    Friend WithEvents LabelCentriSubSubCosto As System.Windows.Forms.Label
    Friend WithEvents LabelCentriSubCosto As System.Windows.Forms.Label
    Friend WithEvents LabelCentriCosto As System.Windows.Forms.Label
    Friend WithEvents TextBoxDescrizionePostazione As System.Windows.Forms.TextBox
    Friend WithEvents ImageComboTipoPostazione As ImageControls.ImageComboBox
    Friend WithEvents LabelTipoPostazione As System.Windows.Forms.Label
    Friend WithEvents TabPageSLA As System.Windows.Forms.TabPage
    Friend WithEvents ImageComboTipiCopertura As ImageControls.ImageComboBox
    Friend WithEvents ImageComboTipiPriorità As ImageControls.ImageComboBox
    Friend WithEvents ImageComboContratti As ImageControls.ImageComboBox
    Friend WithEvents PictureBoxGraficoNascostoVietato As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxGraficoNascosto As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxGrafico As System.Windows.Forms.PictureBox
    Friend WithEvents LabelTipoContratto As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiFix1 As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiFix2 As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiResponse1 As System.Windows.Forms.Label
    Friend WithEvents LabelMinutiResponse2 As System.Windows.Forms.Label
    Friend WithEvents LabelTipiCopertura As System.Windows.Forms.Label
    Friend WithEvents LabelTipiPriorità As System.Windows.Forms.Label
    Friend WithEvents LabelContratti As System.Windows.Forms.Label
    Friend WithEvents LabelGruppiSupporto As System.Windows.Forms.Label
    Friend WithEvents ImageComboGruppiSupporto As ImageControls.ImageComboBox
    Friend WithEvents CheckBoxAttivaAssistenza As System.Windows.Forms.CheckBox
    Friend WithEvents TabPageDocumenti As System.Windows.Forms.TabPage
    Friend WithEvents ButtonEliminaDocumentoDaPostazione As System.Windows.Forms.Button
    Friend WithEvents ButtonAggiungiDocumentoAPostazione As System.Windows.Forms.Button
    Friend WithEvents ElencoDocumentiPostazione As ElencoDocumenti
    Friend WithEvents LabelDescrizioneTabellaDocumenti As System.Windows.Forms.Label
    Friend WithEvents ButtonAggiornaTabellaAssistiti As System.Windows.Forms.Button
    Friend WithEvents ButtonAggiornaTabellaAssistenti As System.Windows.Forms.Button
    Friend WithEvents PanelProgressBar As System.Windows.Forms.Panel
    Friend WithEvents ProgressBarCaricamentoControlli As System.Windows.Forms.ProgressBar

#Region " DEFINIZIONI EVENTI "

    ' Far comparire/sparire bottone "Salva".
    Public Event ValoriDaModificare As ValoriDaModificareEventHandler
    Public Event ValoriModificatiAbbandonati As ValoriModificatiAbbandonatiEventHandler

#End Region

#Region " VARIABILI PUBBLICHE "

    ''' <summary>
    ''' This is a public flag that starts False; the host can read it directly alongside the two
    ''' events above.
    ''' </summary>
    Public SwValoriModificati As Boolean = False

#End Region

#Region " VARIABILI "

    Private FinestraInCaricamento As Boolean = True

    Private SwControlloInizializzato_internal As Boolean = False

    ' Formati data e ora
    Private FormatoDataOraLunga_internal As String
    Private FormatoDataLunga_internal As String
    Private FormatoDataOraBreve_internal As String
    Private FormatoDataBreve_internal As String

    'Variabili di connnessione al server 
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    ''' <summary>
    ''' Int16 limits the stored connection timeout to at most 32767.
    ''' </summary>
    Private ConnectionTimeOut_internal As Int16

    ''' <summary>
    ''' Because this is a Version rather than a string, database versions can be compared component
    ''' by component.
    ''' </summary>
    Private VersioneDataBase_internal As Version

    ' Configurazione di LanleRix
    Private oConfigurazioneLanleRix_internal As ConfigurazioneLanleRix = Nothing

    'Chiavi di registro
    Private ChiaviRegistro_internal As ChiaviRegistro
    'Stored Procedures
    Private LogiXSP_internal As SP

    'Librerie grafiche
    Private Icone_internal As Icone

    ' SID Struttura
    Public SIDOrganizzazione As Guid
    Public SIDArea As Guid
    Public SIDSito As Guid
    Public SIDBuilding As Guid
    Public SIDPiano As Guid
    Public SIDRoom As Guid
    ''' <summary>
    ''' The workstation SID is private, unlike the public location SIDs above. Every Guid field here
    ''' defaults to Guid.Empty until assigned.
    ''' </summary>
    Private SIDPostazione_internal As Guid


    Private SwContenitore As Boolean

    Public Contenitore As TipoPostazioneLegacy

    ' Globali utili per gestione postazione
    Public DescrizionePostazione As String = ""
    Public UtenteDominioAssociato As String = ""
    Public Telefono As String = ""
    Public Telefono2 As String = ""
    Public TelefonoAbitazione As String = ""
    Public TelefonoAbitazione2 As String = ""
    Public TelefonoMobile As String = ""
    Public TelefonoFax As String = ""
    Public EMail As String = ""
    Public NotePostazione As String = ""

    Public SIDFlag1Postazione As Guid
    Public NoteFlag1Postazione As String = ""

    Public SIDFlag2Postazione As Guid
    Public NoteFlag2Postazione As String = ""
    Public SIDFlag3Postazione As Guid
    Public NoteFlag3Postazione As String = ""

    Public SIDCentroCosto As Guid
    Public SIDCentroSubCosto As Guid
    Public SIDCentroSubSubCosto As Guid
    Public SIDGruppoSupporto As Guid
    ''' <summary>
    ''' These private copies of the starting cost-centre SIDs sit beside the public current ones, so
    ''' a current choice can be compared with the initial one.
    ''' </summary>
    Private SIDCentroCostoIniziale As Guid
    Private SIDCentroSubCostoIniziale As Guid
    Private SIDCentroSubSubCostoIniziale As Guid


    ''' <summary>
    ''' This is the only Boolean setting here that defaults to True; the others start False.
    ''' </summary>
    Public AttivaAssistenza As Boolean = True

    Public SIDContratto As Guid

    Private DescrizioneContratto As String
    ''' <summary>
    ''' Byte restricts the contract type to the range 0 to 255.
    ''' </summary>
    Private TipoContratto As Byte
    Private DataScadenzaContratto As Date
    ''' <summary>
    ''' The ticket counters are Long, so a large maximum and a large used count cannot overflow a
    ''' 32-bit value.
    ''' </summary>
    Private NumeroTicketMax As Long
    Private NumeroTicketUsati As Long

    Public SIDPriorità As Guid

    Private DescrizionePriorità As String
    Private MinutiResponse As Integer
    Private MinutiFix As Integer

    Public SIDCopertura As Guid

    Private DescrizioneCopertura As String

    ''' <summary>
    ''' The SLA selections follow the same pattern as the cost centres, with a starting copy kept
    ''' beside each public current SID.
    ''' </summary>
    Private SIDContrattoIniziale As Guid
    Private SIDPrioritàIniziale As Guid
    Private SIDCoperturaIniziale As Guid

    ''' <summary>
    ''' Both grid columns are created by field initialisers, which run before the constructor body
    ''' calls InitializeComponent.
    ''' </summary>
    Private ColonnaDescrizioneAssistente As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneAssistito As New DataGridViewImageAndTextColumn

    'Nomi delle colonne
    Private Const NOME_COLONNA_DESCRIZIONE_ASSISTENTE As String = "DescrizioneAssistente"
    Private Const NOME_COLONNA_DESCRIZIONE_ASSISTITO As String = "DescrizioneAssistito"

    Private SwPrimaModificaCentroDiCosto As Boolean = True

#End Region

    ''' <summary>
    ''' Field initialisers such as the grid columns have already run when InitializeComponent builds
    ''' the designer controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
