' Holds the state of a Windows Forms user control and handles its creation and disposal. Boolean
' fields track whether the control has been initialized, whether it is loading, whether its
' calendar controls have been set up, whether data has been loaded and whether it is printing for
' the first time. String fields hold the server and database names, an SQL text and the hardware,
' operating system, network and registry details. The public fields among them can be read and set
' directly by the code that hosts the control.
Partial Public Class ControlloOggettoHardware302
    Inherits System.Windows.Forms.UserControl

    '*****************************************************************************************
    '** Definizione delle variabili rentador del modulo.                                     **
    '*****************************************************************************************
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' This is the only flag that starts True besides the first-print flag, so until it is cleared
    ''' the control reads as still loading.
    ''' </summary>
    Private FinestraInCaricamento As Boolean = True

    Private SwInizializzazioneControlliCalendario As Boolean = False

    ''' <summary>
    ''' Connection names and the other text fields start as empty strings rather than Nothing.
    ''' Members such as Length or Trim can then be called on them before any value is assigned,
    ''' without a null reference error.
    ''' </summary>
    Private NomeServer_internal As String = ""
    Private NomeDataBase_internal As String = ""

    Private StringaSQL As String = ""
    Private DominioWorkgroupInterno As String = ""
    Private NomeNetBIOSInterno As String = ""
    Private IndirizzoMACInterno As String = ""

    '*****************************************************************************************
    '** Definizione delle variabili relative all'hardware (Generale).                        **
    '*****************************************************************************************
    Public DescrizioneHardware As String = ""
    Private DescrizioneTipoHardware As String = ""
    Private DescrizioneProduttore As String = ""
    Private DescrizioneModello As String = ""
    Private PartNumber As String = ""
    Private NoteModello As String = ""

    '*****************************************************************************************
    '** Definizione delle variabili relative al sistema operativo.                           **
    '*****************************************************************************************
    Public NomeSistemaOperativo As String = ""
    Public VersioneSistemaOperativo As String = ""
    Public ServicePackSistemaOperativo As String = ""
    Public LinguaSistemaOperativo As String = ""
    Public VersioneBIOS As String = ""
    Public PasswordBIOS As String = ""

    Private IndirizzoIPv4Interno As String = ""
    Private IndirizzoIPv6Interno As String = ""
    Public TipoCPU As String = ""
    Public LoginUtente As String = ""
    Public NomeUtente As String = ""
    Public NumeroBolla As String = ""
    Public Matricola As String = ""
    Public MatricolaRilevata As String = ""
    Public SerialNumber As String = ""
    Public SerialNumberRilevato As String = ""
    Public UUIDStringa As String = ""


    Private DescrizioneOperatoreModifica As String = ""
    Private DescrizioneOperatoreCreazione As String = ""


    '**************************************************************************************************************************
    '** Definizione delle variabili di lavoro relative alle descrizioni delle anagrafiche.                                   **
    '**************************************************************************************************************************
    Private DescrizioneFornitore As String = ""
    Private DescrizioneProprietario As String = ""


    Private SwContenitore As Boolean = False
    Private DescrizioneCentroCosto As String = ""
    Private DescrizioneCentroSubSubCosto As String = ""
    Private DescrizioneGruppoSupporto As String = ""
    Private DescrizioneProduttoreRilevata As String = ""
    Private DescrizioneModelloRilevata As String = ""


    Private DescrizioneContratto As String = ""
    Private DescrizionePriorità As String = ""
    Private DescrizioneCopertura As String = ""

    Private DescrizioneFlag1Hardware As String = ""
    Public NoteFlag1Hardware As String = ""
    Private DescrizioneFlag2Hardware As String = ""
    Public NoteFlag2Hardware As String = ""
    Private DescrizioneFlag3Hardware As String = ""

    Public IMEI As String = ""
    Public MSISDN As String = ""
    Public PUK As String = ""


    Public Note As String = ""
    Public StringaHardwareEstesa As String = ""

    ''' <summary>
    ''' Field initializers run when the constructor starts, before its body, so this icon set
    ''' already exists when InitializeComponent is called.
    ''' </summary>
    Private Icone As LanleRix.IconeHardware.Icone = New LanleRix.IconeHardware.Icone

    Private CaricamentoDatiEseguito As Boolean = False
    ''' <summary>
    ''' This starts True, so the first print run can be told apart from later ones.
    ''' </summary>
    Private SwPrimaEsecuzioneStampa_internal As Boolean = True

    ''' <summary>
    ''' Child controls are built here, after every field above already holds its default.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base class releases its handle even if disposing the
        ' component container throws.
        Try
            ' When disposing is False the call comes from finalization, so the managed components
            ' are left alone. The Nothing check covers a control that has no container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
