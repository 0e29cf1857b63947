' Holds the state of a Windows Forms user control that edits one hardware record. Its fields cover
' the child controls, a change event, database connection and date-format settings, and a chain of
' location identifiers. They also hold the hardware's descriptive, inventory, accounting, warranty
' and contract values. Many values come in pairs of a Guid identifier and a Private description
' string. Several identifiers also have a second copy with the suffix Iniziale.
Imports System.Data.SqlTypes
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports DormeNix.Metadata
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports LanleRix.Registry
Imports DormeNix.RemoteMethods

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class ControlloOggettoHardware300
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls' events, and it moves the bound
    ''' handlers to the new instance whenever a field is reassigned.
    ''' </summary>
    Friend WithEvents ImageComboContratti As ImageComboBox
    Friend WithEvents PictureBoxGraficoNascostoVietato As PictureBox
    Friend WithEvents PictureBoxGraficoNascosto As PictureBox
    Friend WithEvents PictureBoxGrafico As PictureBox
    Friend WithEvents LabelTipoContratto As Label
    Friend WithEvents LabelMinutiFix1 As Label
    Friend WithEvents LabelMinutiFix2 As Label
    Friend WithEvents LabelMinutiResponse1 As Label
    Friend WithEvents LabelMinutiResponse2 As Label
    Friend WithEvents LabelTipiCopertura As Label
    Friend WithEvents LabelTipiPriorità As Label
    Friend WithEvents LabelContratti As Label
    Friend WithEvents TabControlloRemoto As TabPage
    Friend WithEvents TabContabilità As TabPage
    Friend WithEvents ImageComboFornitori As ImageComboBox
    Friend WithEvents ImageComboCentriSubSubCosto As ImageComboBox
    Friend WithEvents ImageComboCentriSubCosto As ImageComboBox
    Friend WithEvents ImageComboCentriCosto As ImageComboBox
    Friend WithEvents LabelCentriSubSubCosto As Label
    Friend WithEvents LabelCentriSubCosto As Label
    Friend WithEvents LabelCentriCosto As Label
    Friend WithEvents LabelFornitori As Label
    Friend WithEvents TextBoxNumeroBolla As TextBox
    Friend WithEvents LabelDataBolla As Label
    Friend WithEvents LabelNumeroBolla As Label
    Friend WithEvents GroupBoxGaranzia As GroupBox
    Friend WithEvents CalendarioPersonalizzatoDataDecorrenzaGaranzia As CalendarioPersonalizzato
    Friend WithEvents CalendarioPersonalizzatoDataBIOS As CalendarioPersonalizzato
    Friend WithEvents CalendarioPersonalizzatoDataBolla As CalendarioPersonalizzato
    Friend WithEvents ControlloControlliRemoti As ControlloControlloRemoto

#End Region

    ''' <summary>
    ''' Public, so a containing form can subscribe with AddHandler or Handles, but only code inside
    ''' this class can raise it with RaiseEvent.
    ''' </summary>
    Public Event ValoriModificati As ValoriModificatiEventHandler

    ''' <summary>
    ''' Like every Boolean field here, this starts False until assigned.
    ''' </summary>
    Private FinestraInCaricamento As Boolean

    Private SwControlloInizializzato_internal As Boolean
    Private FormatoDataLunga_internal As String
    Private FormatoDataOraLunga_internal As String
    Private FormatoDataCorta_internal As String
    Private FormatoDataOraCorta_internal As String
    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    ''' <summary>
    ''' Short limits the stored timeout to the range -32768 to 32767.
    ''' </summary>
    Private ConnectionTimeOut_internal As Short
    Private VersioneDataBase_internal As Version

    Private ConfigurazioneLanleRix_internal As StoredProcedures.ConfigurazioneLanleRix
    Private LogiXSP_internal As StoredProcedures.SP
    Private ChiaviRegistro_internal As Registry.ChiaviRegistro
    Private Icone_internal As Icone

    Private StringaSQL As String

    Private DominioWorkgroupInterno As String
    Private NomeNetBIOSInterno As String
    Private IndirizzoMACInterno As String

    ''' <summary>
    ''' There are eight Private identifiers, declared from SIDOrganizzazione through SIDHardware.
    ''' Unlike the Public SID fields below, other classes cannot set them directly.
    ''' </summary>
    Private SIDOrganizzazione As System.Guid
    Private SIDArea As System.Guid
    Private SIDSito As System.Guid
    Private SIDBuilding As System.Guid
    Private SIDPiano As System.Guid
    Private SIDRoom As System.Guid
    Private SIDPostazione As System.Guid
    Private SIDHardware As System.Guid

    ''' <summary>
    ''' These are Public fields with no property wrapper. Any code holding the control can change
    ''' them without ValoriModificati being raised.
    ''' </summary>
    Public DescrizioneHardware As String
    Public AttivaAggiornamentoAutomatico As Boolean
    Public DataUltimoAggiornamentoAutomatico As Date

    Public SIDTipoHardware As System.Guid
    Private DescrizioneTipoHardware As String
    Private TipoIcona As Integer

    Public SIDProduttoreHardware As System.Guid
    Private DescrizioneProduttore As String

    Public SIDModelloHardware As System.Guid
    Private DescrizioneModello As String
    Private PartNumber As String
    Private NoteModello As String

    Public NomeSistemaOperativo As String
    Public VersioneSistemaOperativo As String
    Public ServicePackSistemaOperativo As String
    Public LinguaSistemaOperativo As String
    Public VersioneBIOS As String
    ''' <summary>
    ''' As a plain Date, this cannot be null. If it is never assigned, it reads as midnight on 1
    ''' January of year 1.
    ''' </summary>
    Public DataBIOS As Date
    Public PasswordBIOS As String

    Private IndirizzoIPv4Interno As String
    Private IndirizzoIPv6Interno As String

    Public RAM As Long
    ''' <summary>
    ''' Byte holds 0 to 255, so a CPU count above 255 cannot be stored here.
    ''' </summary>
    Public NumeroCPU As Byte
    Public TipoCPU As String
    Public VelocitàCPU As Integer

    Public DataUltimaLogin As Date
    Public LoginUtente As String
    Public NomeUtente As String

    Public NumeroBolla As String
    Public DataBolla As Date

    Public Matricola As String
    Public MatricolaRilevata As String
    Public SerialNumber As String
    Public SerialNumberRilevato As String
    ''' <summary>
    ''' The same kind of identifier is kept three ways: as this Private Guid, as the Public string
    ''' UUIDStringa, and as the Public Guid UUIDRilevato.
    ''' </summary>
    Private UUID As System.Guid
    Public UUIDStringa As String
    Public UUIDRilevato As System.Guid
    ''' <summary>
    ''' Byte caps the warranty length at 255 months. That is 21 years and 3 months, since 255 / 12 =
    ''' 21.25.
    ''' </summary>
    Public DurataGaranziaMesi As Byte
    Public DataDecorrenzaGaranzia As DateTime
    Public AttivaAssistenzaHardware As Boolean

    Private DataModifica As DateTime
    Private DescrizioneOperatoreModifica As String
    ''' <summary>
    ''' SqlDateTime, unlike the Date fields, can hold SqlDateTime.Null. It only accepts dates from
    ''' the year 1753 to 9999, so converting an earlier Date into it throws.
    ''' </summary>
    Private DataCreazione As SqlDateTime
    Private DescrizioneOperatoreCreazione As String

    Public SIDFornitore As System.Guid
    Private DescrizioneFornitore As String

    Public SIDCentroCosto As System.Guid
    Private DescrizioneCentroCosto As String

    Public SIDCentroSubCosto As System.Guid
    Private DescrizioneCentroSubCosto As String

    Public SIDCentroSubSubCosto As System.Guid
    Private DescrizioneCentroSubSubCosto As String

    ' Gruppo di supporto del cliente
    Public SIDGruppoSupporto As System.Guid
    Private DescrizioneGruppoSupporto As String

    Private DescrizioneProduttoreRilevata As String
    Private DescrizioneModelloRilevata As String

    Public SIDContratto As System.Guid
    Private DescrizioneContratto As String
    Private TipoContratto As Byte
    Private DataScadenzaContratto As Date
    ''' <summary>
    ''' Long counters leave room for ticket totals far beyond the Integer limit of 2147483647.
    ''' </summary>
    Private NumeroTicketMax As Long
    Private NumeroTicketUsati As Long

    Public SIDPriorità As System.Guid
    Private DescrizionePriorità As String
    Private MinutiResponse As Integer
    Private MinutiFix As Integer

    Public SIDCopertura As System.Guid
    Private DescrizioneCopertura As String

    ' Note generiche dell'hardware
    Public Note As String

    Public StringaHardwareEstesa As String

    ''' <summary>
    ''' These are second copies of the type, manufacturer and model identifiers. They are separate
    ''' from the Public current values, so assigning SIDTipoHardware does not change
    ''' SIDTipoHardwareIniziale.
    ''' </summary>
    Private SIDTipoHardwareIniziale As System.Guid
    Private SIDProduttoreHardwareIniziale As System.Guid
    Private SIDModelloHardwareIniziale As System.Guid

    ''' <summary>
    ''' These copies apply the same separation to the three cost-centre identifiers.
    ''' </summary>
    Private SIDCentroCostoIniziale As System.Guid
    Private SIDCentroSubCostoIniziale As System.Guid
    Private SIDCentroSubSubCostoIniziale As System.Guid

    ''' <summary>
    ''' These copies apply the same separation to the contract, priority and coverage identifiers.
    ''' </summary>
    Private SIDContrattoIniziale As System.Guid
    Private SIDPrioritàIniziale As System.Guid
    Private SIDCoperturaIniziale As System.Guid

    Private CaricamentoDatiEseguito As Boolean
    Private SwTextBoxDataDecorrenzaGaranziaAvvisoDataFutura As Boolean

    Private SIDModuloStampaHardwareSelezionato As System.Guid

    Private SwPrimaEsecuzioneStampa_internal As Boolean
    ''' <summary>
    ''' A non-generic SortedList keeps its entries ordered by key and throws on Add when a key is
    ''' already present. It is Nothing until an instance is assigned.
    ''' </summary>
    Private PagineDaStampare As SortedList
    Private SIDUltimaPaginaStampata As Guid
    Private NumeroPagineNelModulo As Integer
    Private PaginaWidth As Integer
    Private PaginaHeight As Integer

    ''' <summary>
    ''' The array is declared without bounds, so it is Nothing until it is assigned or given a size
    ''' with ReDim. Reading its Length before then throws a NullReferenceException.
    ''' </summary>
    Private ArrayControlliRemoti_internal() As OggettoControlloRemoto

End Class
