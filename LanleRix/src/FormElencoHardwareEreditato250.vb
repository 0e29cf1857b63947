' Holds the state of a hardware list form built on the generic inherited-hardware list form. It
' pairs designer-style plumbing (disposal of the components container, context-menu items bound
' through WithEvents, a constructor that calls InitializeComponent) with a large set of private
' fields. Those fields cover a single hardware record's values, the grid columns that display
' them, count and query SQL strings at a main and two fallback levels, progress-bar state, flags
' for form closing and for an automatic record sheet, and remote-control return codes.
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.Struttura

Imports LanleRixCon.MetodiRemoti

Partial Public Class FormElencoHardwareEreditato250
    Inherits FormElencoHardwareEreditatoGenerico

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when disposing is True, which is the explicit
        ' Dispose path; on the finalizer path other managed objects may already be finalized. The
        ' Nothing check covers a form whose container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether or not disposing is True, so the inherited form always
        ' releases its own resources after this class's components.
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these items, and reassigning a field moves the
    ''' handlers to the new object automatically; they stay Nothing until something assigns them.
    ''' </summary>
    Friend WithEvents ContextMenuStripHardware As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuStripHardwareProprietà As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareControlloRemotoConnessione12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStripHardwareElimina As System.Windows.Forms.ToolStripMenuItem

#Region " DICHIARAZIONE VARIABILI INTERNE "

    ''' <summary>
    ''' Starts False, so any check of it treats the control as not yet initialized until the flag is
    ''' set.
    ''' </summary>
    Private SwControlloInizializzato As Boolean = False

    ''' <summary>
    ''' These three references are declared without New and stay Nothing until assigned, so calling
    ''' a member on them earlier raises NullReferenceException.
    ''' </summary>
    Private LogiXSP As LanleRix.StoredProcedures.SP
    Private Icone As LanleRix.IconeHardware.Icone
    Private ModuliComuni As LanleRix.ModuliComuni.ModuliComuni
    Private ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix = Nothing

    'Puntatore all'oggetto Asset
    Private PuntatoreAsset As LanleRix.Struttura.Asset

#End Region

#Region " DICHIARAZIONE VARIABILI RENTADOR "

    ''' <summary>
    ''' The strings start empty rather than Nothing, so String members such as Length can be called
    ''' on them without a null check.
    ''' </summary>
    Private TitoloFinestra As String = ""

    ''' <summary>
    ''' Six SQL strings: a count and a query at the main level, and a count and a query for each of
    ''' two fallback levels.
    ''' </summary>
    Private StringaCountSQL As String = ""
    Private StringaCountSQLFallBackPrimoLivello As String = ""
    Private StringaCountSQLFallBackSecondoLivello As String = ""
    Private StringaQuerySQL As String = ""
    Private StringaQuerySQLFallBackPrimoLivello As String = ""
    Private StringaQuerySQLFallBackSecondoLivello As String = ""
    Private SIDOrganizzazione As Guid
    Private DescrizioneOrganizzazione As String
    Private SIDArea As Guid
    Private SIDSito As Guid
    Private SIDBuilding As Guid
    Private SIDPiano As Guid
    Private SIDRoom As Guid
    Private SIDPostazione As Guid
    Private SIDHardware As Guid
    ''' <summary>
    ''' SortedList keeps its entries ordered by key; a key must be non-null, and adding an existing
    ''' key with Add throws ArgumentException, while assigning through the indexer overwrites.
    ''' </summary>
    Private ListaSIDHardware As New System.Collections.SortedList
    Private SIDTipoHardware As Guid
    Private SIDProduttoreHardware As Guid
    Private SIDModelloHardware As Guid
    Private SIDCentroCosto As Guid
    Private SIDCentroSubCosto As Guid
    Private SIDCentroSubSubCosto As Guid
    Private SIDContratto As Guid
    Private SIDPriorità As Guid
    Private SIDCopertura As Guid
    Private SIDFornitore As Guid
    Private SIDGruppoSupporto As Guid
    Private NumeroBolla As String
    ''' <summary>
    ''' Date fields left unassigned hold Date.MinValue, so a comparison with it tells an unset date
    ''' from a real one.
    ''' </summary>
    Private DataBolla As Date
    Private DataDecorrenzaGaranzia As Date
    ''' <summary>
    ''' Byte holds 0 to 255, so a duration of 24 months fits, but converting 300 into this field
    ''' raises OverflowException.
    ''' </summary>
    Private DurataGaranziaMesi As Byte
    Private DataScadenzaGaranzia As Date
    Private DescrizioneHardware As String
    Private DataUltimoAggiornamentoAutomatico As Date
    Private AttivaAggiornamentoAutomatico As Boolean
    Private AttivaAssistenzaHardware As Boolean
    Private NomeNetBIOS As String
    Private DataUltimaLogin As Date
    Private LoginUtente As String
    Private NomeUtente As String
    Private DominioWorkgroup As String
    Private NomeSistemaOperativo As String
    Private VersioneSistemaOperativo As String
    Private ServicePackSistemaOperativo As String
    Private LinguaSistemaOperativo As String
    ''' <summary>
    ''' Long rather than Integer: if RAM is counted in bytes, 8 GB is 8,589,934,592, which exceeds
    ''' Integer's limit of 2,147,483,647 but fits in Long.
    ''' </summary>
    Private RAM As Long
    Private TipoCPU As String
    ''' <summary>
    ''' Byte limits the CPU count to 255.
    ''' </summary>
    Private NumeroCPU As Byte
    Private VelocitàCPU As Integer
    Private IndirizzoMAC As String
    Private IndirizzoIPv4 As String
    Private Matricola As String
    Private SerialNumber As String
    Private Note As String
    Private VersioneBIOS As String
    Private DataBIOS As Date
    Private PasswordBIOS As String
    Private LoginOperatoreModifica As String
    Private DataModifica As Date
    ''' <summary>
    ''' Every column object is created with the form through As New, so each exists before it is
    ''' added to any grid; image-and-text columns are used for the descriptive lookups, plain text
    ''' box columns for the raw values below.
    ''' </summary>
    Private ColonnaDescrizioneOrganizzazione As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneArea As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneSito As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneBuilding As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePiano As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneRoom As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePostazione As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    ''' <summary>
    ''' The trailing parentheses make no difference; the column is constructed the same way as the
    ''' ones without them.
    ''' </summary>
    Private ColonnaDescrizioneHardwareEstesa As New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
    Private ColonnaDescrizioneTipoHardware As New LanleRix.ImageControls.DataGridViewImageAndTextColumn()
    Private ColonnaDescrizioneProduttoreHardware As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneModelloHardware As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneCentroCosto As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneCentroSubCosto As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneCentroSubSubCosto As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneContratto As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizionePriorità As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneCopertura As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneFornitore As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneTipoGruppoSupporto1 As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneTipoGruppoSupporto2 As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneGruppoSupporto As New LanleRix.ImageControls.DataGridViewImageAndTextColumn
    Private ColonnaNumeroBolla As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDataBolla As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDataDecorrenzaGaranzia As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDurataGaranziaMesi As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDataScadenzaGaranzia As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDescrizioneHardware As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDataUltimoAggiornamentoAutomatico As New System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' The two Boolean settings are shown in text box columns, not check box columns, so they
    ''' appear as text in the grid.
    ''' </summary>
    Private ColonnaAttivaAggiornamentoAutomatico As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaAttivaAssistenzaHardware As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaNomeNetBIOS As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDataUltimaLogin As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaLoginUtente As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaNomeUtente As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDominioWorkgroup As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaNomeSistemaOperativo As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaVersioneSistemaOperativo As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaServicePackSistemaOperativo As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaLinguaSistemaOperativo As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaRAM As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaTipoCPU As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaNumeroCPU As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaVelocitàCPU As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaIndirizzoMAC As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaIndirizzoIPv4 As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaMatricola As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaSerialNumber As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaVersioneBIOS As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDataBIOS As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaPasswordBIOS As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaLoginOperatoreModifica As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaDataModifica As New System.Windows.Forms.DataGridViewTextBoxColumn
    Private ColonnaNote As New System.Windows.Forms.DataGridViewTextBoxColumn
    ''' <summary>
    ''' Long leaves room for record counts above Integer's limit.
    ''' </summary>
    Private NumeroRecord As Long


    ''' <summary>
    ''' No New here, so the progress bar is Nothing until one is assigned.
    ''' </summary>
    Private ProgressBarCaricamentoDati As System.Windows.Forms.ProgressBar   'Progress bar per il caricamento dati
    ''' <summary>
    ''' Starts at 0, meaning no maximum has been saved yet.
    ''' </summary>
    Private ProgressBarMaximumSalvato As Integer = 0                          'Massimo impostato nella progress bar

    'Serve per segnalare la richiesta di chiusura della form per liberare la memoria da parte della thread principale
    Private SwRichiestaChiusuraForm As Boolean = False

    'Serve per deviare sulla form di scheda automatica quando entra una sola postazione
    Private SwMostraSchedaAutomatica As Boolean = False

    'Codici di ritorno della procedura di scheda rapida per effettuare un controllo remoto telnet su un computer (usando come chiave ListaSIDHardware)
    Private ApplicazioneRitornoControlloRemoto00 As Integer = 0
    ''' <summary>
    ''' With 00 above, there are twelve codes numbered 00 through 11, each starting at 0.
    ''' </summary>
    Private ApplicazioneRitornoControlloRemoto01 As Integer = 0
    Private ApplicazioneRitornoControlloRemoto02 As Integer = 0
    Private ApplicazioneRitornoControlloRemoto03 As Integer = 0
    Private ApplicazioneRitornoControlloRemoto04 As Integer = 0
    Private ApplicazioneRitornoControlloRemoto05 As Integer = 0
    Private ApplicazioneRitornoControlloRemoto06 As Integer = 0
    Private ApplicazioneRitornoControlloRemoto07 As Integer = 0
    Private ApplicazioneRitornoControlloRemoto08 As Integer = 0
    Private ApplicazioneRitornoControlloRemoto09 As Integer = 0
    Private ApplicazioneRitornoControlloRemoto10 As Integer = 0
    Private ApplicazioneRitornoControlloRemoto11 As Integer = 0

#End Region

#Region " DICHIARAZIONE VARIABILI PER GESTIONE DATAGRIDVIEW "

    ''' <summary>
    ''' Declared without New, so the table is Nothing until it is assigned.
    ''' </summary>
    Private TabellaHardwareInterno As TabellaHardware

#End Region

    ''' <summary>
    ''' InitializeComponent runs first so that the designer-built controls, including the WithEvents
    ''' menu items, exist before the form or its base class use them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
