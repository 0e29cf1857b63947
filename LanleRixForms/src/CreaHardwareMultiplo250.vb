' A Windows Forms user control that holds, in plain fields, the state of one hardware record: its
' location identifiers, descriptive attributes, BIOS and CPU details, delivery, warranty,
' contract, cost-centre and support values, plus flags, counters and page data for loading and
' printing. The constructor builds the designer-made child controls through InitializeComponent.
' Dispose releases the components container before handing off to the base control. Public fields
' can be read and written directly by any code holding the control, while fields declared with Dim
' are private to this class.
Imports System.Net.NetworkInformation
Imports System.Drawing.Printing
Imports LanleRix.Registry
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports System.ServiceProcess
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliStampa

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class CreaHardwareMultiplo250
    Inherits System.Windows.Forms.UserControl

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CalendarioPersonalizzatoDataBolla As LanleRix.ImageControls.CalendarioPersonalizzato

    ''' <summary>
    ''' Starts as True, so the control begins in the loading state until some code sets it to False.
    ''' </summary>
    Dim FinestraInCaricamento As Boolean = True
    Dim SwControlloInizializzato_internal As Boolean = False
    Dim FormatoDataOraLunga_internal As String
    Dim FormatoDataLunga_internal As String
    Dim FormatoDataOraBreve_internal As String
    Dim FormatoDataBreve_internal As String

    Dim NomeServer_internal As String
    Dim NomeDataBase_internal As String
    Dim ConnectionTimeOut_internal As Short
    Dim VersioneDataBase_internal As Version
    Dim ConfigurazioneLanleRix_internal As New ConfigurazioneLanleRix

    Dim ChiaviRegistro_internal As ChiaviRegistro

    Dim LogiXSP_internal As SP
    Dim Icone_internal As Icone

    Dim StringaSQL As String
    Dim DominioWorkgroupInterno As String
    Dim NomeNetBIOSInterno As String
    Dim IndirizzoMACInterno As String

    ''' <summary>
    ''' Guid is a value type, so these identifiers can never hold Nothing; each starts at the
    ''' default Guid until it is assigned.
    ''' </summary>
    Dim SIDOrganizzazione As Guid
    Dim SIDArea As Guid
    Dim SIDSito As Guid
    Dim SIDBuilding As Guid
    Dim SIDPiano As Guid
    Dim SIDRoom As Guid


    Dim SIDPostazione As Guid
    Dim SIDHardware As Guid
    Public DescrizioneHardware As String = ""
    Public AttivaAggiornamentoAutomatico As Boolean = False
    ''' <summary>
    ''' Date fields with an initializer start at the shared ModuloFunzioni.DATA_DUMMY value, while
    ''' DataUltimaLogin below has none and starts at the DateTime default.
    ''' </summary>
    Public DataUltimoAggiornamentoAutomatico As DateTime = ModuloFunzioni.DATA_DUMMY
    Public SIDTipoHardware As Guid
    Dim DescrizioneTipoHardware As String = ""
    Dim TipoIcona As Integer
    Public SIDProduttoreHardware As Guid
    Dim DescrizioneProduttore As String = ""
    Public SIDModelloHardware As Guid
    Dim DescrizioneModello As String = ""
    Public NomeSistemaOperativo As String = ""
    Public VersioneSistemaOperativo As String = ""
    Public ServicePackSistemaOperativo As String = ""
    Public LinguaSistemaOperativo As String = ""
    Public VersioneBIOS As String = ""
    Public DataBIOS As DateTime = ModuloFunzioni.DATA_DUMMY
    Public PasswordBIOS As String = ""
    Dim IndirizzoIPInterno As String = ""
    ''' <summary>
    ''' Long and Integer counters such as RAM, VelocitàCPU and the ticket numbers start at zero, not
    ''' Nothing.
    ''' </summary>
    Public RAM As Long
    Public NumeroCPU As Byte
    Public TipoCPU As String = ""
    Public VelocitàCPU As Integer
    Public DataUltimaLogin As DateTime
    Public LoginUtente As String = ""
    Public NomeUtente As String = ""
    Public NumeroBolla As String = ""
    Public DataBolla As Date = ModuloFunzioni.DATA_DUMMY
    Public Matricola As String = ""
    Public SerialNumber As String = ""
    Public DurataGaranziaMesi As Byte
    Public DataDecorrenzaGaranzia As DateTime = ModuloFunzioni.DATA_DUMMY
    Public AttivaAssistenzaHardware As Boolean = True
    Dim DataModifica As DateTime = ModuloFunzioni.DATA_DUMMY
    Dim DescrizioneOperatoreModifica As String = ""
    Public SIDFornitore As Guid
    Dim DescrizioneFornitore As String = ""
    Public SIDCentroCosto As Guid
    Dim DescrizioneCentroCosto As String = ""
    Public SIDCentroSubCosto As Guid
    Dim DescrizioneCentroSubCosto As String = ""
    Public SIDCentroSubSubCosto As Guid
    Dim DescrizioneCentroSubSubCosto As String = ""
    Public SIDGruppoSupporto As Guid
    Dim DescrizioneGruppoSupporto As String = ""
    Public SIDContratto As Guid
    Dim DescrizioneContratto As String = ""
    Dim TipoContratto As Byte
    Dim DataScadenzaContratto As DateTime = ModuloFunzioni.DATA_DUMMY
    Dim NumeroTicketMax As Long
    Dim NumeroTicketUsati As Long
    Public SIDPriorità As Guid
    Dim DescrizionePriorità As String = ""
    Dim MinutiResponse As Integer
    Dim MinutiFix As Integer

    Public SIDCopertura As Guid
    Dim DescrizioneCopertura As String = ""

    Public Note As String = ""

    ''' <summary>
    ''' Each of these pairs with a current field of the same stem, for example SIDContrattoIniziale
    ''' with SIDContratto, so the same lookup has two separately held values.
    ''' </summary>
    Dim SIDTipoHardwareIniziale As Guid
    Dim SIDProduttoreHardwareIniziale As Guid
    Dim SIDModelloHardwareIniziale As Guid

    Dim SIDCentroCostoIniziale As Guid
    Dim SIDCentroSubCostoIniziale As Guid
    Dim SIDCentroSubSubCostoIniziale As Guid
    Dim SIDContrattoIniziale As Guid
    Dim SIDPrioritàIniziale As Guid
    Dim SIDCoperturaIniziale As Guid


    Dim CaricamentoDatiEseguito As Boolean = False

    Dim SwTextBoxDataDecorrenzaGaranziaAvvisoDataFutura As Boolean = False

    Dim SIDModuloStampaHardwareSelezionato As Guid


    Dim SwPrimaEsecuzioneStampa_internal As Boolean = True

    ''' <summary>
    ''' Declared without New, so the list is Nothing until it is created, and any use before that
    ''' assignment would throw.
    ''' </summary>
    Dim PagineDaStampare As SortedList

    Dim OggettoNumeroPagina As OggettoNumeroPagina
    Dim SIDUltimaPaginaStampata As Guid

    Dim NumeroPagineNelModulo As Integer

    ''' <summary>
    ''' Both page dimensions come from one declaration and start at zero.
    ''' </summary>
    Dim PaginaWidth, PaginaHeight As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the components container throws.
        Try
            ' Managed components are released only when disposing is True, which means an explicit
            ' Dispose call rather than finalization, and only when the container exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
