' Declares the state of a Windows Forms user control describing a hardware item: connection and
' date-format settings, location keys, the record's technical, purchase, warranty and
' support-assignment fields, and page-tracking fields for printing. Most lookup relations are held
' as a Guid key paired with a description string. The constructor builds the child controls
' through InitializeComponent. Dispose releases the designer component container before handing
' off to the base class.
Option Explicit On

Imports System.IO 'Gestione cartelle
Imports System.Data 'DataTable e DataRow
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.ImageControls
Imports LanleRix.ModuliStampa
Imports LanleRix.ModuliComuni
Imports LanleRix.IconeHardware

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CreaHardwareMultiplo300
    Inherits System.Windows.Forms.UserControl

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Two date pickers, one for the BIOS date and one for the delivery-note date; WithEvents lets
    ''' handlers in this class attach with Handles clauses.
    ''' </summary>
    Friend WithEvents CalendarioPersonalizzatoDataBIOS As LanleRix.ImageControls.CalendarioPersonalizzato
    Friend WithEvents CalendarioPersonalizzatoDataBolla As LanleRix.ImageControls.CalendarioPersonalizzato

#Region "Struttura Finestra"
    ''' <summary>
    ''' Starts True, while every other Boolean in this region starts False.
    ''' </summary>
    Private FinestraInCaricamento As Boolean = True
    Private SwControlloInizializzato_internal As Boolean = False
    Private FormatoDataOraLunga_internal As String
    Private FormatoDataLunga_internal As String
    Private FormatoDataOraBreve_internal As String
    Private FormatoDataBreve_internal As String
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    Private VersioneDataBase_internal As Version
    ''' <summary>
    ''' This is the only field in this region created at construction; the other object fields here
    ''' stay Nothing until assigned.
    ''' </summary>
    Private ConfigurazioneLanleRix_internal As New ConfigurazioneLanleRix
    Private ChiaviRegistro_internal As ChiaviRegistro
    Private LogiXSP_internal As SP
    Private Icone_internal As Icone
#End Region

#Region "Struttura ricerca"
    ''' <summary>
    ''' At class level, Dim is Private, so the SQL text is shared by all methods of this class only.
    ''' </summary>
    Dim StringaSQL As String
#End Region

#Region "Struttura Linea filtro IPO"
#End Region

#Region "Struttura filtro IPO"
#End Region

#Region "Oggetto IPO"
    Private DominioWorkgroupInterno As String
    Private NomeNetBIOSInterno As String
    Private IndirizzoMACInterno As String

    ''' <summary>
    ''' Guid fields without an initializer start as Guid.Empty.
    ''' </summary>
    Private SIDOrganizzazione As Guid
    Private SIDArea As Guid
    Private SIDSito As Guid
    Private SIDBuilding As Guid
    Private SIDPiano As Guid
    Private SIDRoom As Guid
    Private SIDPostazione As Guid

    Private SIDHardware As Guid

    ''' <summary>
    ''' Public fields can be read and set directly by the code that hosts the control.
    ''' </summary>
    Public DescrizioneHardware As String = ""
    Public AttivaAggiornamentoAutomatico As Boolean = False
    ''' <summary>
    ''' Dates here default to the DATA_DUMMY constant rather than Date's own default value.
    ''' </summary>
    Public DataUltimoAggiornamentoAutomatico As Date = DATA_DUMMY

    Public SIDTipoHardware As Guid
    Private DescrizioneTipoHardware As String = ""
    Private TipoIcona As Integer

    Public SIDProduttoreHardware As Guid
    Private DescrizioneProduttore As String = ""

    Public SIDModelloHardware As Guid
    Private DescrizioneModello As String = ""
    Private PartNumber As String = ""
    Private NoteModello As String = ""

    Public NomeSistemaOperativo As String = ""
    Public VersioneSistemaOperativo As String = ""
    Public ServicePackSistemaOperativo As String = ""
    Public LinguaSistemaOperativo As String = ""
    Public VersioneBIOS As String = ""
    Public DataBIOS As Date = DATA_DUMMY
    Public PasswordBIOS As String = ""
    Private IndirizzoIPv4Interno As String = ""
    Private IndirizzoIPv6Interno As String = ""
    Public RAM As Long
    ''' <summary>
    ''' As a Byte, the CPU count is limited to 0–255.
    ''' </summary>
    Public NumeroCPU As Byte
    Public TipoCPU As String = ""
    Public VelocitàCPU As Integer
    ''' <summary>
    ''' Unlike the other dates, this one has no initializer, so it starts at Date.MinValue.
    ''' </summary>
    Public DataUltimaLogin As Date
    Public LoginUtente As String = ""
    Public NomeUtente As String = ""

    Public NumeroBolla As String = ""
    Public DataBolla As Date = DATA_DUMMY
    Public Matricola As String = ""
    Public SerialNumber As String = ""
    ''' <summary>
    ''' Starts at GUID_NULLO, whereas the lookup keys start at Guid.Empty.
    ''' </summary>
    Public UUID As Guid = GUID_NULLO
    ''' <summary>
    ''' As a Byte, the warranty length is limited to 0–255 months.
    ''' </summary>
    Public DurataGaranziaMesi As Byte
    Public DataDecorrenzaGaranzia As Date = DATA_DUMMY
    Public AttivaAssistenzaHardware As Boolean = True

    Private DataModifica As Date = DATA_DUMMY
    Private DescrizioneOperatoreModifica As String = ""

    Public SIDFornitore As Guid
    Private DescrizioneFornitore As String = ""

    Public SIDCentroCosto As Guid
    Private DescrizioneCentroCosto As String = ""

    Public SIDCentroSubCosto As Guid
    Private DescrizioneCentroSubCosto As String = ""

    Public SIDCentroSubSubCosto As Guid
    Private DescrizioneCentroSubSubCosto As String = ""

    Public SIDGruppoSupporto As Guid
    Private DescrizioneGruppoSupporto As String = ""

    Public SIDContratto As Guid
    Private DescrizioneContratto As String = ""
    Private TipoContratto As Byte
    Private DataScadenzaContratto As Date = DATA_DUMMY
    Private NumeroTicketMax As Long
    Private NumeroTicketUsati As Long

    Public SIDPriorità As Guid
    Private DescrizionePriorità As String = ""
    Private MinutiResponse As Integer
    Private MinutiFix As Integer

    Public SIDCopertura As Guid
    Private DescrizioneCopertura As String = ""

    Public Note As String = ""

    ''' <summary>
    ''' Nine extra keys, one for each of nine of the lookup relations above, with no description
    ''' fields.
    ''' </summary>
    Private SIDTipoHardwareIniziale As Guid
    Private SIDProduttoreHardwareIniziale As Guid
    Private SIDModelloHardwareIniziale As Guid
    Private SIDCentroCostoIniziale As Guid
    Private SIDCentroSubCostoIniziale As Guid
    Private SIDCentroSubSubCostoIniziale As Guid
    Private SIDContrattoIniziale As Guid
    Private SIDPrioritàIniziale As Guid
    Private SIDCoperturaIniziale As Guid

    Private CaricamentoDatiEseguito As Boolean = False

    Private SwTextBoxDataDecorrenzaGaranziaAvvisoDataFutura As Boolean = False
#End Region

#Region "Stampa"
    Private SIDModuloStampaHardwareSelezionato As Guid

    Private SwPrimaEsecuzioneStampa_internal As Boolean = True
    ''' <summary>
    ''' A non-generic SortedList keeps its entries ordered by key; it is Nothing until assigned.
    ''' </summary>
    Private PagineDaStampare As SortedList
    Private OggettoNumeroPagina As OggettoNumeroPagina
    Private SIDUltimaPaginaStampata As Guid
    Private NumeroPagineNelModulo As Integer
    Private PaginaWidth As Integer
    Private PaginaHeight As Integer
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally guarantees the base Dispose runs even if disposing the container throws.
        Try
            ' When disposing is False the call comes from finalization, so managed components are
            ' left alone; components is Nothing if no designer component was registered.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
