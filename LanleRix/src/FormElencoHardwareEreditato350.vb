' Declares part of a list form for hardware that derives from FormElencoHardwareEreditatoGenerico.
' It holds the Windows Forms designer plumbing: a constructor, a Dispose override, the components
' container and a context menu with its items. It also holds the form's private state, all set to
' defaults here: flags, text, configuration and asset references, strings named for the clauses of
' a SQL statement, grid column fields, a saved progress bar maximum, fifteen integer fields
' numbered 00 to 14, and a TabellaHardware reference. No logic reads or writes this state in this
' part of the class.
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni
Imports LanleRix.Struttura
Imports LanleRix.ImageControls
Imports LanleRix.ModuliStampa
Imports LanleRix.Registry
Imports LanleRixCon.MetodiRemoti

''' <summary>
''' Finestra per la visualizzazione dell'elenco degli Hardware
''' </summary>
Partial Public Class FormElencoHardwareEreditato350
    Inherits FormElencoHardwareEreditatoGenerico

#Region " Codice generato da Progettazione Windows Form "
    ''' <summary>
    ''' The base form's constructor runs before InitializeComponent, so inherited members already
    ''' exist when this form's own controls are built.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' A disposing value of True means the call came from Dispose rather than from the finalizer,
    ''' and only then are managed components released. The Nothing check covers a form whose
    ''' container was never created. MyBase.Dispose runs in both cases so the inherited form can
    ''' release its own resources.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' This container owns the designer components added to it, so disposing it in Dispose releases
    ''' them together. It stays Nothing until it is assigned.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods in this class attach to the menu's events through Handles clauses.
    ''' Assigning a new object to the field moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents ContextMenuStripHardware As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripHardwareProprietà As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareTrova As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareFiller1 As System.Windows.Forms.ToolStripSeparator

#End Region

    ''' <summary>
    ''' Starts False, so the form counts as not yet initialized until code sets it.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    Private ModuliComuni_internal As ModuliComuni.ModuliComuni
    ''' <summary>
    ''' Starts as Nothing, so any code that reads it before it is assigned must check for Nothing.
    ''' </summary>
    Private ConfigurazioneLanleRix_internal As ConfigurazioneLanleRix = Nothing
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so string members can be called on it safely
    ''' before any title is assigned.
    ''' </summary>
    Private TitoloFinestra_internal As String = ""
    Private PuntatoreAsset_internal As Asset
    ''' <summary>
    ''' Each of these SQL text fields starts as an empty string rather than Nothing. Calls such as
    ''' Length or Trim therefore work on a clause that was never filled, and it adds no text when
    ''' joined.
    ''' </summary>
    Private StringaCountSQL_internal As String = ""
    Private StringaQuerySQL_internal As String = ""
    Private StringaFromSQL_internal As String = ""
    Private StringaJoinSQL_internal As String = ""
    Private StringaWhereSQL_internal As String = ""
    Private StringaOrderSQL_internal As String = ""
    ''' <summary>
    ''' Starts False, so by default the select carries no DISTINCT marker until code sets this flag.
    ''' </summary>
    Private SwSelectWithDistinct_internal As Boolean = False
    ''' <summary>
    ''' Columns declared as DataGridViewImageAndTextColumn, from LanleRix.ImageControls, are the ones
    ''' able to show an image beside their text. Those declared as DataGridViewTextBoxColumn show
    ''' text only. Changing a field's declared type changes which column class any code that creates
    ''' it has to use.
    ''' </summary>
    Private ColonnaDescrizioneOrganizzazione_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneArea_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneSito_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneBuilding_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePiano_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneRoom_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePostazione_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneHardwareEstesa_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneTipoHardware_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneProduttoreHardware_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneModelloHardware_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneCentroCosto_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneCentroSubCosto_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneCentroSubSubCosto_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneContratto_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePriorità_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneCopertura_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneFornitoreAcquisto_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneGruppoSupporto_internal As DataGridViewImageAndTextColumn
    Private ColonnaNumeroBolla_internal As DataGridViewTextBoxColumn
    Private ColonnaDataBolla_internal As DataGridViewTextBoxColumn
    Private ColonnaDataDecorrenzaGaranzia_internal As DataGridViewTextBoxColumn
    Private ColonnaDurataGaranziaMesi_internal As DataGridViewTextBoxColumn
    Private ColonnaDataScadenzaGaranzia_internal As DataGridViewTextBoxColumn
    Private ColonnaDescrizioneHardware_internal As DataGridViewTextBoxColumn
    Private ColonnaDataUltimoAggiornamentoAutomatico_internal As DataGridViewTextBoxColumn
    Private ColonnaAttivaAggiornamentoAutomatico_internal As DataGridViewTextBoxColumn
    Private ColonnaAttivaAssistenza_internal As DataGridViewTextBoxColumn
    Private ColonnaNomeNetBIOS_internal As DataGridViewTextBoxColumn
    Private ColonnaDataUltimaLogin_internal As DataGridViewTextBoxColumn
    Private ColonnaLoginUtente_internal As DataGridViewTextBoxColumn
    Private ColonnaNomeUtente_internal As DataGridViewTextBoxColumn
    Private ColonnaDominioWorkgroup_internal As DataGridViewTextBoxColumn
    Private ColonnaNomeSistemaOperativo_internal As DataGridViewTextBoxColumn
    Private ColonnaVersioneSistemaOperativo_internal As DataGridViewTextBoxColumn
    Private ColonnaServicePackSistemaOperativo_internal As DataGridViewTextBoxColumn
    Private ColonnaLinguaSistemaOperativo_internal As DataGridViewTextBoxColumn
    Private ColonnaRAM_internal As DataGridViewTextBoxColumn
    Private ColonnaTipoCPU_internal As DataGridViewTextBoxColumn
    Private ColonnaNumeroCPU_internal As DataGridViewTextBoxColumn
    Private ColonnaVelocitàCPU_internal As DataGridViewTextBoxColumn
    Private ColonnaMatricola_internal As DataGridViewTextBoxColumn
    Private ColonnaSerialNumber_internal As DataGridViewTextBoxColumn
    Private ColonnaVersioneBIOS_internal As DataGridViewTextBoxColumn
    Private ColonnaDataBIOS_internal As DataGridViewTextBoxColumn
    Private ColonnaPasswordBIOS_internal As DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreModifica_internal As DataGridViewTextBoxColumn
    Private ColonnaDataModifica_internal As DataGridViewTextBoxColumn
    Private ColonnaNote_internal As DataGridViewTextBoxColumn
    Private ColonnaMatricolaRilevata_internal As DataGridViewTextBoxColumn
    Private ColonnaSerialNumberRilevato_internal As DataGridViewTextBoxColumn
    Private ColonnaUUID_internal As DataGridViewTextBoxColumn
    Private ColonnaUUIDRilevato_internal As DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreCreazione_internal As DataGridViewTextBoxColumn
    Private ColonnaDataCreazione_internal As DataGridViewTextBoxColumn
    Private ColonnaPartNumber_internal As DataGridViewTextBoxColumn
    Private ColonnaDescrizioneProduttoreRilevata_internal As DataGridViewTextBoxColumn
    Private ColonnaDescrizioneModelloRilevata_internal As DataGridViewTextBoxColumn
    Private ColonnaIMEI_internal As DataGridViewTextBoxColumn
    Private ColonnaPUK_internal As DataGridViewTextBoxColumn
    Private ColonnaMSISDN_internal As DataGridViewTextBoxColumn
    ''' <summary>
    ''' The three flag fields come in pairs. The description field is an image-and-text column,
    ''' while its note field beside it is text only.
    ''' </summary>
    Private ColonnaDescrizioneFlag1Hardware_internal As DataGridViewImageAndTextColumn
    Private ColonnaNoteFlag1Hardware_internal As DataGridViewTextBoxColumn
    Private ColonnaDescrizioneFlag2Hardware_internal As DataGridViewImageAndTextColumn
    Private ColonnaNoteFlag2Hardware_internal As DataGridViewTextBoxColumn
    Private ColonnaDescrizioneFlag3Hardware_internal As DataGridViewImageAndTextColumn
    Private ColonnaNoteFlag3Hardware_internal As DataGridViewTextBoxColumn
    Private ColonnaEreditaProprietarioDaPostazione_internal As DataGridViewTextBoxColumn
    Private ColonnaEreditaCentriCostoDaProprietario_internal As DataGridViewTextBoxColumn
    ''' <summary>
    ''' This is one of the few descriptive fields outside the location, hardware and cost-centre
    ''' group that is declared as an image-and-text column.
    ''' </summary>
    Private ColonnaDescrizionePostazioneProprietario_internal As DataGridViewImageAndTextColumn
    Private ColonnaNumeroCore_internal As DataGridViewTextBoxColumn
    Private ColonnaNumeroVCPU_internal As DataGridViewTextBoxColumn
    ''' <summary>
    ''' The supplier and the two support-group-type fields are image-and-text columns. The serial,
    ''' IMEI and PIN fields after them are text only.
    ''' </summary>
    Private ColonnaDescrizioneFornitoreSupporto_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneTipoGruppoSupporto1_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneTipoGruppoSupporto2_internal As DataGridViewImageAndTextColumn
    Private ColonnaSerialNumber2_internal As DataGridViewTextBoxColumn
    Private ColonnaIMEI2_internal As DataGridViewTextBoxColumn
    Private ColonnaPIN_internal As DataGridViewTextBoxColumn
    ''' <summary>
    ''' Starts at 0, so reading it back before any value was saved returns zero, not a real maximum.
    ''' </summary>
    Private ProgressBarMaximumSalvato_internal As Integer = 0
    ''' <summary>
    ''' Starts False, so no request to close the form is pending when the form is created.
    ''' </summary>
    Private SwRichiestaChiusuraForm_internal As Boolean = False
    ''' <summary>
    ''' Starts False, so the automatic card display stays off until code enables it.
    ''' </summary>
    Private SwMostraSchedaAutomatica_internal As Boolean = False
    ''' <summary>
    ''' Fifteen integer fields, numbered 00 to 14, each start at zero. The shared prefix shows they
    ''' form one group of return values.
    ''' </summary>
    Private ApplicazioneRitornoControlloRemoto00_internal As Integer = 0
    Private ApplicazioneRitornoControlloRemoto01_internal As Integer = 0
    Private ApplicazioneRitornoControlloRemoto02_internal As Integer = 0
    Private ApplicazioneRitornoControlloRemoto03_internal As Integer = 0
    Private ApplicazioneRitornoControlloRemoto04_internal As Integer = 0
    Private ApplicazioneRitornoControlloRemoto05_internal As Integer = 0
    Private ApplicazioneRitornoControlloRemoto06_internal As Integer = 0
    Private ApplicazioneRitornoControlloRemoto07_internal As Integer = 0
    Private ApplicazioneRitornoControlloRemoto08_internal As Integer = 0
    Private ApplicazioneRitornoControlloRemoto09_internal As Integer = 0
    Private ApplicazioneRitornoControlloRemoto10_internal As Integer = 0
    Private ApplicazioneRitornoControlloRemoto11_internal As Integer = 0
    Private ApplicazioneRitornoControlloRemoto12_internal As Integer = 0
    Private ApplicazioneRitornoControlloRemoto13_internal As Integer = 0
    Private ApplicazioneRitornoControlloRemoto14_internal As Integer = 0
    ''' <summary>
    ''' Declared without an initializer, so it holds Nothing until code assigns a TabellaHardware
    ''' instance.
    ''' </summary>
    Private TabellaHardware_internal As TabellaHardware
End Class
