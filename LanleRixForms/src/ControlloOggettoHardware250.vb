Imports System.Data.SqlClient
Imports System.ComponentModel
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliStampa.Stampe
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Imports LanleRix.IconeHardware

Imports Microsoft.Win32
Imports DormeNix.RemoteMethods
Imports System.ServiceProcess
Imports DormeNix.Metadata

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ControlloOggettoHardware250
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' InitializeComponent must run before any control field is used, because every WithEvents
    ''' field below is Nothing until it has been called.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from the finalizer, and the other managed
            ' objects must not be touched then. components stays Nothing when the designer created
            ' no component that needs it, so the check is required.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' MyBase.Dispose sits in Finally so the base control is still released even when
            ' disposing the components container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ImageComboCentriCosto As LanleRix.ImageControls.ImageComboBox
    Friend WithEvents LabelCentriSubSubCosto As System.Windows.Forms.Label
    Friend WithEvents LabelCentriSubCosto As System.Windows.Forms.Label
    Friend WithEvents LabelCentriCosto As System.Windows.Forms.Label
    Friend WithEvents LabelFornitori As System.Windows.Forms.Label
    Friend WithEvents TextBoxNumeroBolla As System.Windows.Forms.TextBox
    Friend WithEvents LabelDataBolla As System.Windows.Forms.Label
    Friend WithEvents LabelNumeroBolla As System.Windows.Forms.Label
    ''' <summary>
    ''' The remote control tab's content is a separate control, so that control owns its own layout
    ''' and events.
    ''' </summary>
    Friend WithEvents ControlloControlliRemoti As ControlloControlloRemoto

#Region " Eventi "
    ''' <summary>
    ''' Raising the event with no handler attached does nothing, so the control also works when
    ''' nobody listens.
    ''' </summary>
    Public Event ValoriModificati As ValoriModificatiEventHandler
#End Region

#Region "Dichiarazione delle variabili "
    ''' <summary>
    ''' This starts False and the control counts as not initialised until it is set.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' This starts True, so the control counts as loading from construction until the flag is
    ''' cleared.
    ''' </summary>
    Private FinestraInCaricamento As Boolean = True

    'Formato delle date in versione lunga
    Private FormatoDataOraLunga As String

    'Formato delle date in versione breve
    Private FormatoDataOraBreve As String
    ''' <summary>
    ''' Each format string is Nothing until it is assigned.
    ''' </summary>
    Private FormatoDataLunga_internal As String
    Private FormatoDataOraLunga_internal As String
    Private FormatoDataCorta_internal As String
    Private FormatoDataOraCorta_internal As String

    'Nome del Server e del Database
    Private NomeServer_internal As String = ""
    ''' <summary>
    ''' Like the server name above, this starts as an empty string rather than Nothing, so string
    ''' methods can be called on it before a value is assigned.
    ''' </summary>
    Private NomeDataBase_internal As String = ""

    'Timeout per l'attesa della risposta alla query
    Private ConnectionTimeOut_internal As Short
    'Versione del database
    Private VersioneDataBase_internal As Version
    'Configurazione del programma
    Private ConfigurazioneLanleRix_internal As New ConfigurazioneLanleRix
    'Stored Procedures di LanleRix
    Private LogiXSP_internal As SP
    'Chiavi di registro
    Private ChiaviRegistro_internal As ChiaviRegistro
    'ImageList delle icone degli oggetti hardware
    Private Icone_internal As Icone
    Private StringaSQL As String

    'Variabile che contiene il dominio/workgroup interno all'organizzazione
    Private DominioWorkgroupInterno As String

    'Variabile che contiene il NetBIOS interno all'organizzazione
    Private NomeNetBIOSInterno As String

    'Variabile che contiene il MAC Address dell'HOST
    Private IndirizzoMACInterno As String

    ''' <summary>
    ''' Every Guid field here is Guid.Empty until it is assigned, and every DateTime field is
    ''' DateTime.MinValue, so these defaults are the only sign that no value was loaded.
    ''' </summary>
    Private SIDOrganizzazione As Guid
    Private SIDArea As Guid
    Private SIDSito As Guid
    Private SIDBuilding As Guid
    Private SIDPiano As Guid
    Private SIDRoom As Guid
    Private SIDPostazione As Guid

    'Variabili che contengono il SID dell'Hardware da modificare
    Private SIDHardware As Guid

    'Variabile che contiene la descrizione dell'Hardware
    Public DescrizioneHardware As String

    'Variabile che contiene lo stato dell'aggiornamento automatico
    Public AttivaAggiornamentoAutomatico As Boolean

    'Variabile che contiene la data dell'ultimo aggiornamento automatico
    Public DataUltimoAggiornamentoAutomatico As DateTime

    'Variabile che contiene il SID del tipo dell'Hardware
    Public SIDTipoHardware As Guid

    'Variabile che contiene la descrizione del tipo dell'Hardware
    Private DescrizioneTipoHardware As String

    'Variabile che contiene il tipo di icona dell'hardware
    Private TipoIcona As Int32

    'Variabile che contiene il SID del Produttore dell'Hardware
    Public SIDProduttoreHardware As Guid

    'Variabile che contiene la descrizione del Produttore dell'Hardware
    Private DescrizioneProduttore As String

    'Variabile che contiene il SID del Modello dell'Hardware
    Public SIDModelloHardware As Guid

    'Variabile che contiene la descrizione del Modello dell'Hardware
    Private DescrizioneModello As String

    'Variabile che contiene il nome del sistema operativo
    Public NomeSistemaOperativo As String

    'Variabile che contiene la versione del sistema operativo
    Public VersioneSistemaOperativo As String

    'Variabile che contiene il service pack del sistema operativo
    Public ServicePackSistemaOperativo As String

    'Variabile che contiene la lingua del sistema operativo
    Public LinguaSistemaOperativo As String

    'Variabile che contiene la versione del BIOS
    Public VersioneBIOS As String

    'Variabile che contiene la data del BIOS
    Public DataBIOS As DateTime

    'Variabile che contiene la password del BIOS
    Public PasswordBIOS As String

    'Variabile che contiene l'indirizzo IP
    Private IndirizzoIPInterno As String

    'Variabile che contiene la RAM
    Public RAM As Long

    'Variabile che contiene il numero di CPU
    Public NumeroCPU As Byte

    'Variabile che contiene il tipo di CPU
    Public TipoCPU As String

    'Variabile che contiene la velocità della CPU
    Public VelocitàCPU As Int32

    'Variabile che contiene la data dell'ultima login
    Public DataUltimaLogin As DateTime

    'Variabile che contiene login dell'utente
    Public LoginUtente As String

    'Variabile che contiene il nome dell'utente
    Public NomeUtente As String

    'Dati opzionali che contengono le informazioni dal documento
    Public NumeroBolla As String
    ''' <summary>
    ''' A DateTime cannot be Nothing. Assigning Nothing stores DateTime.MinValue, so an absent
    ''' delivery note date is only visible as that value.
    ''' </summary>
    Public DataBolla As DateTime

    'Variabile che contiene la matricola
    Public Matricola As String

    'Variabile che contiene il serial number
    Public SerialNumber As String

    'Variabile che contiene la durata della garanzia in mesi
    Public DurataGaranziaMesi As Byte

    'Variabile che contiene la data di decorrenza della garanzia
    Public DataDecorrenzaGaranzia As DateTime

    'Variabile che contiene la presenza/assenza dell'assistenza hardware
    Public AttivaAssistenzaHardware As Boolean

    'Variabile che contiene la data dell'ultima modifica
    Private DataModifica As DateTime

    'Variabile che contiene la login utente di chi ha eseguito l'ultima modifica
    Private DescrizioneOperatoreModifica As String

    'Variabile che contiene il SID del fornitore
    Public SIDFornitore As Guid

    'Variabile che contiene il nome del fornitore
    Private DescrizioneFornitore As String

    'Variabile che contiene il SID del centro di costo
    Public SIDCentroCosto As Guid

    'Variabile che contiene la descrizione del centro di costo
    Private DescrizioneCentroCosto As String

    'Variabile che contiene il SID del centro di sub costo
    Public SIDCentroSubCosto As Guid

    'Variabile che contiene la descrizione del centro di sub costo
    Private DescrizioneCentroSubCosto As String

    'Variabile che contiene il SID del centro di sub sub costo
    Public SIDCentroSubSubCosto As Guid

    'Variabile che contiene la descrizione del centro di sub sub costo
    Private DescrizioneCentroSubSubCosto As String

    'Variabile che contiene il SID del gruppo di supporto
    Public SIDGruppoSupporto As Guid

    'Variabile che contiene la descrizione del gruppo di supporto
    Private DescrizioneGruppoSupporto As String

    'Variabile che contiene il SID del contratto
    Public SIDContratto As Guid

    'Variabile che contiene la descrizione del contratto
    Private DescrizioneContratto As String

    'Variabile che contiene il tipo di contratto
    Private TipoContratto As Byte

    'Variabile che contiene la data di scadenza del contratto
    Private DataScadenzaContratto As DateTime

    'Variabile che contiene il numero massimo di ticket
    Private NumeroTicketMax As Long

    'Variabile che contiene il numero di ticket usati
    Private NumeroTicketUsati As Long

    'Variabile che contiene il SID della priorità
    Public SIDPriorità As Guid

    'Variabile che contiene la descrizione della priorità
    Private DescrizionePriorità As String

    'Variabile che contiene la durata del minuti di RESPONSE
    Private MinutiResponse As Integer

    'Variabile che contiene la durata dei minuti di FIX
    Private MinutiFix As Integer

    'Variabile che contiene il SID della copertura
    Public SIDCopertura As Guid

    'Variabile che contiene la descrizione della copertura
    Private DescrizioneCopertura As String

    'Variabile che contiene le note
    Public Note As String

    'Stringa che contiene l'Hardware esteso
    Public StringaHardwareEstesa As String = ""

    'Variabile che contiene il SID del tipo dell'Hardware iniziale
    Private SIDTipoHardwareIniziale As Guid

    'Variabile che contiene il SID del Produttore dell'Hardware iniziale
    Private SIDProduttoreHardwareIniziale As Guid

    'Variabile che contiene il SID del Modello dell'Hardware iniziale
    Private SIDModelloHardwareIniziale As Guid

    'Variabile che contiene il SID del centro di costo iniziale
    Private SIDCentroCostoIniziale As Guid

    'Variabile che contiene il SID del centro di sub costo iniziale
    Private SIDCentroSubCostoIniziale As Guid

    'Variabile che contiene il SID del centro di sub sub costo iniziale
    Private SIDCentroSubSubCostoIniziale As Guid

    'Variabile che contiene il SID del contratto iniziale
    Private SIDContrattoIniziale As Guid

    'Variabile che contiene il SID della priorità iniziale
    Private SIDPrioritàIniziale As Guid

    'Variabile che contiene il SID della copertura iniziale
    Private SIDCoperturaIniziale As Guid

    ''' <summary>
    ''' This starts False and stays False until a load has run.
    ''' </summary>
    Private CaricamentoDatiEseguito As Boolean = False
    ''' <summary>
    ''' This starts False, so the future-date flag is off until it is set.
    ''' </summary>
    Private SwTextBoxDataDecorrenzaGaranziaAvvisoDataFutura As Boolean = False

    ''' <summary>
    ''' Guid.Empty here means no print module has been chosen yet.
    ''' </summary>
    Private SIDModuloStampaHardwareSelezionato As Guid

    ''' <summary>
    ''' This starts True, so the first print run can be told apart from later ones.
    ''' </summary>
    Private SwPrimaEsecuzioneStampa_internal As Boolean = True
    ''' <summary>
    ''' The list stays Nothing until it is created. SortedList keeps its keys in sorted order and
    ''' refuses duplicates: adding an existing key, or a Nothing key, throws ArgumentException.
    ''' </summary>
    Private PagineDaStampare As Collections.SortedList
    ''' <summary>
    ''' Guid.Empty until a page has been printed.
    ''' </summary>
    Private SIDUltimaPaginaStampata As Guid
    ''' <summary>
    ''' These Int32 values are zero until they are assigned, so a page count or page size of zero
    ''' means nothing has been set yet.
    ''' </summary>
    Private NumeroPagineNelModulo As Int32
    Private PaginaWidth As Int32
    Private PaginaHeight As Int32
#End Region
End Class
