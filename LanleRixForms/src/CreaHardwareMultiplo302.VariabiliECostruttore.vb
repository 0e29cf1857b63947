' Holds the state of a Windows Forms user control built around hardware data: flags for loading,
' initialization and printing, plus one field per hardware attribute. Each attribute starts from
' an empty string, DATA_DUMMY, GUID_NULLO or a fixed Boolean. The constructor builds the designer
' controls, and Dispose releases the designer's component container before the base class cleans
' up.
Imports System.Windows.Forms

Partial Public Class CreaHardwareMultiplo302
    Inherits System.Windows.Forms.UserControl

    'Richiesto da Progettazione Windows Form

    Private FinestraInCaricamento As Boolean = True


    Private SwControlloInizializzato_internal As Boolean = False

#Region "Proprietà Hardware"

    ''' <summary>
    ''' Both inheritance switches default to True, while automatic update below defaults to False.
    ''' </summary>
    Public EreditaProprietarioDaPostazione As Boolean = True
    Public EreditaCentriCostoDaProprietario As Boolean = True
    Public DescrizioneHardware As String = ""
    Public AttivaAggiornamentoAutomatico As Boolean = False
    ''' <summary>
    ''' Date fields start at DATA_DUMMY, so every unset date holds the same constant value.
    ''' </summary>
    Public DataUltimoAggiornamentoAutomatico As Date = DATA_DUMMY

    ''' <summary>
    ''' Private fields can only be read and written inside the class, while Public ones are also
    ''' open to code that holds the control.
    ''' </summary>
    Private DescrizioneTipoHardware As String = ""
    Private DescrizioneProduttore As String = ""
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
    Public TipoCPU As String = ""
    Public LoginUtente As String = ""
    Public NomeUtente As String = ""
    Public NumeroBolla As String = ""
    Public DataBolla As Date = DATA_DUMMY
    Public Matricola As String = ""
    Public SerialNumber As String = ""
    ''' <summary>
    ''' UUID starts at GUID_NULLO.
    ''' </summary>
    Public UUID As Guid = GUID_NULLO
    Public DataDecorrenzaGaranzia As Date = DATA_DUMMY
    Public AttivaAssistenzaHardware As Boolean = True
    Public IMEI As String = ""
    Public MSISDN As String = ""
    Public PUK As String = ""

    Private DataModifica As Date = DATA_DUMMY
    Private DescrizioneOperatoreModifica As String = ""
    Private DescrizioneFornitore As String = ""
    Private DescrizioneCentroCosto As String = ""
    Private DescrizioneCentroSubCosto As String = ""
    Private DescrizioneCentroSubSubCosto As String = ""
    Private DescrizioneGruppoSupporto As String = ""
    Private DescrizioneFlag1Hardware As String = ""
    Public NoteFlag1Hardware As String = ""
    Private DescrizioneFlag2Hardware As String = ""
    Public NoteFlag2Hardware As String = ""
    Private DescrizioneFlag3Hardware As String = ""
    Public NoteFlag3Hardware As String = ""
    Private DescrizioneContratto As String = ""
    Private DataScadenzaContratto As Date = DATA_DUMMY
    Private DescrizionePriorità As String = ""
    Private DescrizioneCopertura As String = ""
    Public Note As String = ""

#End Region

    Private CaricamentoDatiEseguito As Boolean = False

    Private SwTextBoxDataDecorrenzaGaranziaAvvisoDataFutura As Boolean = False

    ''' <summary>
    ''' Unlike the other switches declared here, this one starts True.
    ''' </summary>
    Private SwPrimaEsecuzioneStampa_internal As Boolean = True

    ''' <summary>
    ''' InitializeComponent runs before anything else, so the designer controls exist before any
    ''' further setup.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if disposing the components throws.
        Try
            ' The container is disposed only on an explicit Dispose call (disposing True) and only
            ' if the designer created one.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
