' A base user control that holds the configuration and helper objects shared by derived controls:
' connection settings, call and problem identifiers, display flags and date formats.
' InizializzaControllo does its full setup only on the first call, building the SP, Icone,
' ChiaviRegistro and ModuliComuni helpers and copying date formats from ChiaviRegistro. Derived
' classes raise ValoriModificati through EseguiEventoClasseBaseValoriModificati. Setting
' TipoConfigurazione calls two overridable hooks so that subclasses can react.
Imports LanleRix.IconeHardware
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Partial Public Class ControlloCondizionatoBase
    Inherits UserControl

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

#Region "Costanti e Variabili di form"

    Friend SwControlloMaiRenderizzato_inherited As Boolean = True

    Friend SwControlloInCaricamento_inherited As Boolean = False

    ''' <summary>
    ''' Guards InizializzaControllo so that its setup runs once; nothing in this class sets it back
    ''' to False.
    ''' </summary>
    Friend SwControlloInizializzato_inherited As Boolean = False


#End Region

#Region "Dichiarazione di Variabili del controllo"

    ''' <summary>
    ''' Cleared on every InizializzaControllo call, including repeat calls that skip the rest of the
    ''' setup.
    ''' </summary>
    Friend SwControlloModificatoMaNonSalvato_inherited As Boolean = False

    ''' <summary>
    ''' Visual Basic lets only the declaring class raise an event, so derived controls must go
    ''' through EseguiEventoClasseBaseValoriModificati.
    ''' </summary>
    Public Event ValoriModificati()

#End Region

#Region "Dichiarazione di proprietà del controllo"

    Friend TipoConfigurazioneControlloCorrente_inherited As TipoConfigurazioneControllo = TipoConfigurazioneControllo.ENABLED

    Friend SwMostraElementiNonAutorizzati_inherited As Boolean = False

    Friend SwMostraSoloElementiNonAutorizzatiNecessari_inherited As Boolean = False

    Friend SwMostraMessaggiErrore_inherited As Boolean = False

    Friend SwConsentiComboBoxVuoti_inherited As Boolean = False

    Friend SwAvvisoNessunElementoUtilizzabileGiàVisualizzato_inherited As Boolean = False

    Friend NomeServer_inherited As String = ""

    Friend NomeDatabase_inherited As String = ""

    Friend ConnectionTimeOut_inherited As Short = 0 '0= predefinito

    Friend SIDOrganizzazione_inherited As Guid

    Friend SIDTipoChiamata_inherited As Guid = GUID_NULLO

    ''' <summary>
    ''' Assigning Nothing to a value type gives its default, so this starts at 0, as does
    ''' NumeroChiamata_inherited.
    ''' </summary>
    Friend AnnoRiferimento_inherited As Short = Nothing

    Friend NumeroChiamata_inherited As Integer = Nothing

    Friend StatusChiamata_inherited As StatusChiamata = Nothing

    Friend SIDTipoProblema1_inherited As Guid = GUID_NULLO

    Friend SIDTipoProblema2_inherited As Guid = GUID_NULLO

    Friend SIDTipoProblema3_inherited As Guid = GUID_NULLO

    Friend FormatoDataOraLunga_inherited As String = ""

    Friend FormatoDataOraBreve_inherited As String = ""

    Friend FormatoDataLunga_inherited As String = ""

    Friend FormatoDataBreve_inherited As String = ""

#End Region

#Region "Dichiarazione di proprietà pubbliche ereditate da UserControlBase"

    Friend LogiXSP_inherited As SP

    Friend Icone_inherited As Icone

    Friend ChiaviRegistro_inherited As ChiaviRegistro

    Friend ModuliComuni_inherited As ModuliComuni.ModuliComuni

#End Region

#Region "Gestione dell'inizializzazione, caricamento e ridimensionamento del controllo"

    ''' <summary>
    ''' Inizializza il controllo BASE
    ''' </summary>
    ''' <param name="TipoConfigurazioneControllo">Il tipo di configurazione</param>
    Friend Sub InizializzaControllo(ByVal TipoConfigurazioneControllo As TipoConfigurazioneControllo, _
    ByVal SwMostraMessaggiErrore As Boolean, ByVal NomeServer As String, _
    ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        SwControlloModificatoMaNonSalvato_inherited = False

        ' A second call with a different server, database or timeout is ignored here, so those
        ' values stay as first given.
        If SwControlloInizializzato_inherited = False Then
            SwControlloInizializzato_inherited = True
            LabelControlloNonInizializzato.Visible = False

            TipoConfigurazioneControlloCorrente_inherited = TipoConfigurazioneControllo
            SwMostraMessaggiErrore_inherited = SwMostraMessaggiErrore

            NomeServer_inherited = NomeServer
            NomeDatabase_inherited = NomeDatabase
            ConnectionTimeOut_inherited = ConnectionTimeOut

            ' The same timeout goes to both SP and ModuliComuni, so the two helpers share one
            ' timeout setting.
            LogiXSP_inherited = New SP(ConnectionTimeOut)
            Icone_inherited = New Icone()
            ChiaviRegistro_inherited = New ChiaviRegistro()
            ModuliComuni_inherited = New ModuliComuni.ModuliComuni(ConnectionTimeOut)

            ' Formats are read once, at first initialization, so later registry changes do not
            ' reach this control.
            FormatoDataOraLunga_inherited = ChiaviRegistro_inherited.FormatoDataOraLunga
            FormatoDataOraBreve_inherited = ChiaviRegistro_inherited.FormatoDataOraBreve
            FormatoDataLunga_inherited = ChiaviRegistro_inherited.FormatoDataLunga
            FormatoDataBreve_inherited = ChiaviRegistro_inherited.FormatoDataBreve
        End If

    End Sub

    Private Sub _ControlloBase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlliBase()
    End Sub

    Private Sub _ControlloChiamataGenerico_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Keeps the label above any child controls a derived control adds, then centres it. For
        ' example, a height of 200 and a label height of 20 give Top = 90.
        LabelControlloNonInizializzato.BringToFront()
        LabelControlloNonInizializzato.Top = CInt(Me.Height / 2 - LabelControlloNonInizializzato.Height / 2)
        LabelControlloNonInizializzato.Left = CInt(Me.Width / 2 - LabelControlloNonInizializzato.Width / 2)
    End Sub

    Private Sub GlobalizzaControlliBase()
        ' The text is set at Load from resources, so it follows the resource culture in use.
        LabelControlloNonInizializzato.Text = My.Resources.Il_controllo_non_è_inizializzato
    End Sub

#End Region

#Region "Funzione: EseguiEventoClasseBaseValoriModificati"

    Friend Sub EseguiEventoClasseBaseValoriModificati()
        RaiseEvent ValoriModificati()
    End Sub

#End Region

    ''' <summary>
    ''' Empty hooks that derived controls override. The TipoConfigurazione setter calls them.
    ''' </summary>
    Friend Overridable Sub ControllaValorizzazioneControllo()
    End Sub

    Friend Overridable Sub ControllaVisualizzazioneControllo()
    End Sub

#Region "Proprietà Pubbliche"

    Public Property TipoConfigurazione() As TipoConfigurazioneControllo
        Get
            Return TipoConfigurazioneControlloCorrente_inherited
        End Get
        Set(ByVal value As TipoConfigurazioneControllo)
            TipoConfigurazioneControlloCorrente_inherited = value
            ' Runs on every assignment, even when the value is unchanged or the control is not yet
            ' initialized. Valorizzazione runs before visualizzazione.
            ControllaValorizzazioneControllo()
            ControllaVisualizzazioneControllo()
        End Set
    End Property

#End Region

End Class
