' Declares the state for a hardware-list form that derives from
' FormElencoHardwareEreditatoGenerico. It holds a context menu, helper objects for stored
' procedures, icons and common modules, and a SQL SELECT split into separate string fragments. It
' also holds slots for many grid columns, a progress bar, fifteen integer slots and a
' TabellaHardware. The constructor runs InitializeComponent. Dispose releases the components
' container before handing cleanup to the base form. Every field starts as False, 0, an empty
' string or Nothing, except ConfigurazioneLanleRix_internal, which is built when the instance is
' constructed.
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.Struttura
Imports LanleRix.ModuliStampa
Imports LanleRix.DBM
Imports LanleRix.ConfigurazioneConnettore

Partial Public Class FormElencoHardwareEreditato351
    Inherits LanleRix.FormElencoHardwareEreditatoGenerico

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods of this class bind to these menu objects' events through Handles
    ''' clauses. Friend exposes them to other code in the same assembly. Each holds Nothing until it
    ''' is assigned an instance.
    ''' </summary>
    Friend WithEvents ContextMenuStripHardware As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripHardwareProprietà As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareTrova As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A ToolStripSeparator draws a dividing line between menu entries and carries no command of
    ''' its own.
    ''' </summary>
    Friend WithEvents MenuStripHardwareFiller1 As System.Windows.Forms.ToolStripSeparator

#Region " Dichiarazione proprietà interne "

    ''' <summary>
    ''' Starts False on every new instance, so any code that tests it sees False until something
    ''' sets it.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False

    ''' <summary>
    ''' These three helper references are declared without New, so they stay Nothing until assigned,
    ''' and a member call on one before then raises NullReferenceException.
    ''' </summary>
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP
    Private Icone_internal As LanleRix.IconeHardware.Icone
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni
    ''' <summary>
    ''' Unlike the helpers above, this object is created by its field initializer. VB runs that
    ''' initializer after the implicit MyBase.New call and before InitializeComponent in the
    ''' constructor body.
    ''' </summary>
    Private ConfigurazioneLanleRix_internal As New LanleRix.StoredProcedures.ConfigurazioneLanleRix

    ''' <summary>
    ''' Initialised to an empty string rather than Nothing, so it can be concatenated or measured
    ''' without a null check.
    ''' </summary>
    Private TitoloFinestra_internal As String = ""

    ''' <summary>
    ''' A reference to a single Asset from LanleRix.Struttura, and Nothing until one is assigned.
    ''' </summary>
    Private PuntatoreAsset_internal As LanleRix.Struttura.Asset

    ''' <summary>Corpo della query di selezione (parte FROM del costrutto SELECT COUNT(*) ...).</summary>
    Private StringaCountSQL_internal As String = ""

    ''' <summary>Corpo della query di selezione (costrutto SELECT).</summary>
    Private StringaQuerySQL_internal As String = ""
    ''' <summary>Corpo della query di selezione (costrutto FROM).</summary>
    Private StringaFromSQL_internal As String = ""
    ''' <summary>Corpo della query di selezione (costrutto JOIN).</summary>
    Private StringaJoinSQL_internal As String = ""
    ''' <summary>Corpo della query di selezione (costrutto WHERE).</summary>
    Private StringaWhereSQL_internal As String = ""
    ''' <summary>Corpo della query di selezione (costrutto ORDER BY).</summary>
    Private StringaOrderSQL_internal As String = ""

    ''' <summary>Flag che forza la richiesta SELECT con parametro DISTINCT (se presente).</summary>
    Private SwSelectWithDistinct_internal As Boolean = False

#End Region

#Region " Dichiarazione colonne del datagrid "

    ''' <summary>
    ''' The columns in this group show an icon beside the text and come from LanleRix.ImageControls.
    ''' Like every column field here they are Nothing until constructed and added to the grid.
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


    ''' <summary>
    ''' Plain text columns share the same rule as the image columns: each is Nothing until a column
    ''' object is constructed and added to the grid, so code touching one earlier must check for
    ''' Nothing.
    ''' </summary>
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
    ''' The three hardware flags each pair an image-and-text column for the description with a plain
    ''' text column for the notes, in the order flag 1, 2, 3.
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
    ''' Described as a workstation, like ColonnaDescrizionePostazione_internal, and likewise typed
    ''' as an image-and-text column rather than a plain text one.
    ''' </summary>
    Private ColonnaDescrizionePostazioneProprietario_internal As DataGridViewImageAndTextColumn
    Private ColonnaNumeroCore_internal As DataGridViewTextBoxColumn
    Private ColonnaNumeroVCPU_internal As DataGridViewTextBoxColumn
    Private ColonnaDescrizioneFornitoreSupporto_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneTipoGruppoSupporto1_internal As DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneTipoGruppoSupporto2_internal As DataGridViewImageAndTextColumn
    Private ColonnaSerialNumber2_internal As DataGridViewTextBoxColumn
    Private ColonnaIMEI2_internal As DataGridViewTextBoxColumn
    ''' <summary>
    ''' Its name starts with a lowercase o, unlike the neighbouring column fields, so any reference
    ''' must spell it exactly as declared.
    ''' </summary>
    Private oColonnaPIN_internal As DataGridViewTextBoxColumn
    Private ColonnaDataScadenzaElemento_internal As DataGridViewTextBoxColumn

#End Region

#Region " Dichiarazione barra di avanzamento "

    ''' <summary>
    ''' Nothing until a ProgressBar is assigned.
    ''' </summary>
    Private ProgressBarCaricamentoDati_internal As ProgressBar
    ''' <summary>
    ''' Starts at 0 and has the same Integer type as ProgressBar.Maximum, so a Maximum value can be
    ''' stored here and restored later without conversion.
    ''' </summary>
    Private ProgressBarMaximumSalvato_internal As Integer = 0

#End Region

    ''' <summary>
    ''' Starts False on every new instance.
    ''' </summary>
    Private SwRichiestaChiusuraForm_internal As Boolean = False

    ''' <summary>
    ''' Starts False on every new instance; the form takes no action from this field on its own.
    ''' </summary>
    Private SwMostraSchedaAutomatica_internal As Boolean = False

#Region " Definizione costanti controllo remoto "

    ''' <summary>
    ''' Fifteen Integer fields, numbered 00 to 14, all begin at 0. Despite the region title they are
    ''' ordinary mutable fields, not Const, so any method of the class can change them.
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

#End Region

#Region " Dichiarazione toolbar hardware "

    ''' <summary>
    ''' Holds the TabellaHardware instance for the hardware toolbar, and is Nothing until assigned.
    ''' </summary>
    Private TabellaHardware_internal As TabellaHardware

#End Region

    ''' <summary>
    ''' Order of construction: the implicit base constructor runs first, then the field initializers
    ''' such as the ConfigurazioneLanleRix creation, and finally InitializeComponent. Fields
    ''' therefore already hold their starting values when InitializeComponent executes.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' AndAlso short-circuits, so components.Dispose is reached only when disposing is True and
        ' the container exists. When disposing is False, which is the finalizer path, managed
        ' components are left alone. A Nothing container is skipped instead of raising an
        ' exception.
        If disposing AndAlso components IsNot Nothing Then
            ' Disposing the container also disposes every component that was added to it.
            components.Dispose()
        End If
        ' Runs whichever way the If went, so the base form always performs its own cleanup of the
        ' window handle and child controls.
        MyBase.Dispose(disposing)
    End Sub

End Class
